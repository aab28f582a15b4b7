' Event argument classes that carry data to handlers: one holds a title and tip text, the other
' holds output text tagged with a severity level.
Imports System.Windows.Forms

Namespace GridModel
    Public Class TipChangedEventArgs
        Inherits EventArgs


        Public Property Title As String
        Public Property TipString As String

        Sub New(title As String, tip As String)
            Me.Title = title
            Me.TipString = tip
        End Sub

    End Class
    Public Class OutputPrintEventArgs
        Inherits EventArgs

        Public Enum Types
            Info
            Warn
            ''' <summary>
            ''' The brackets let Error serve as a member name, since Error is a reserved word in
            ''' Visual Basic.
            ''' </summary>
            [Error]
        End Enum

        Public Property Type As Types
        Public Property Text As String

        Public Sub New(tp As Types, txt As String)
            Me.Type = tp
            Me.Text = txt
        End Sub
    End Class

End Namespace
