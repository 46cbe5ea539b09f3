' Button that stores the WParam of the latest key message it processes, then applies normal
' handling.
Imports System.Windows.Forms
Public Class RSButton
    Inherits System.Windows.Forms.Button
    ''' <summary>
    ''' Stays zero until the first key message arrives, and each later message overwrites it.
    ''' </summary>
    Public PreProcessKey As Integer = 0
    Protected Overloads Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
        PreProcessKey = m.WParam.ToInt32
        Return MyBase.ProcessKeyMessage(m)
    End Function
End Class
