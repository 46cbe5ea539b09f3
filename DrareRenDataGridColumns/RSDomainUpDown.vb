' A DomainUpDown whose key preview never reports a key message as handled.
Imports System.Windows.Forms

Public Class RSDomainUpDown
    Inherits DomainUpDown

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        ' Bypasses the base preview, so key messages are not forwarded to parent controls.
        Return False
    End Function

End Class
