' Extends RichTextBox to remember the WParam of the last key message it handles, and holds two
' settable options, a not-empty flag and a problem color, that its own code never reads.
Imports System.Windows.Forms

Imports System.Drawing

Public Class TextEdit
    Inherits RichTextBox

    ''' <summary>
    ''' Stays 0 until the first key message arrives, then holds that message's WParam.
    ''' </summary>
    Public PreProcessKey As Integer = 0


    Private mm_notEmptyOnly As Boolean = False
    Public Property notEmptyOnly() As Boolean
        Get
            Return mm_notEmptyOnly
        End Get
        Set(ByVal Value As Boolean)
            mm_notEmptyOnly = Value
        End Set
    End Property
    Private mm_problemColor As System.Drawing.Color = Color.Empty
    Public Property ProblemColor() As Color
        Get
            Return mm_problemColor
        End Get
        Set(ByVal Value As Color)
            mm_problemColor = Value
        End Set
    End Property

    Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean
        PreProcessKey = m.WParam.ToInt32
    End Function

End Class
