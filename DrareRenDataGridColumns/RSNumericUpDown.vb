''' <summary>
''' NumericUpDown that returns False from key preview instead of passing key messages to its
''' parent's preview.
''' </summary>
Public Class RSNumericUpDown
    Inherits NumericUpDown

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean

        Return False
    End Function

End Class
