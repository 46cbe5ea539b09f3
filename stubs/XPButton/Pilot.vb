' Stand-in for the outside XPButton control library, which is not here. frmDG only types a field
' of its unused clsButton structure as Pilot, so the class has no members.
Namespace XPButton
    Public Class Pilot
    End Class
End Namespace
