Partial Class DateTimeTextBox
    Inherits System.Windows.Forms.TextBox

    ' Component overrides Dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

    Private components As System.ComponentModel.Container = Nothing

    Private oToolTip As System.Windows.Forms.ToolTip

    Private Sub InitializeComponent()
        '
        'DateTimeTextBox
        '
        components = New System.ComponentModel.Container
        oToolTip = New System.Windows.Forms.ToolTip(components)

        Me.ResumeLayout()

    End Sub
End Class
