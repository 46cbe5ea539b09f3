' PictureBox that stores the WParam of each key message it processes in a public field.
Option Strict On
Option Explicit On 
Option Infer Off

Public Class RSPicture
	Inherits System.Windows.Forms.PictureBox

#Region "    Variables and Properties"

       Public PreProcessKey As Integer = 0

#End Region

#Region "    Constructor"

#End Region

#Region "    Methods"

       ''' <summary>
       ''' With no Return statement this returns False, so the key message is not reported as
       ''' handled.
       ''' </summary>
       Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean
           PreProcessKey = m.WParam.ToInt32()
       End Function

#End Region

End Class
