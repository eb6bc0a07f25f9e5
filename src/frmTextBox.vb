''' <summary>
''' Shows a block of text, such as the conversion statistics, read-only under the given caption.
''' </summary>
Public Class frmTextBox

    Public Sub New(ByVal text As String, ByVal caption As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        txtText.Text = text
        ' Nothing selected, so the text does not show highlighted when the box takes the focus.
        txtText.Select(0, 0)
        Me.Text = caption
    End Sub

End Class
