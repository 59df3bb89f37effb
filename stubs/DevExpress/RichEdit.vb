' Stand-in for DevExpress.XtraRichEdit: the rich text editor is a multi-line text box that holds the
' document's HTML as typed.
Namespace DevExpress.XtraRichEdit

    Public Class RichEditControl
        Inherits TextBox

        Public Sub New()
            Multiline = True
            ScrollBars = System.Windows.Forms.ScrollBars.Both
        End Sub

        Public Property HtmlText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class
End Namespace
