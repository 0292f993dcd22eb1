''' <summary>
''' Shows JSON in a hosted page: on load the string is exposed through JsonCls as the page's
''' scripting object. Copy places the text of the page's "json" element on the clipboard.
''' </summary>
Friend Class ViewFrm
    Friend JSON As String

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    Private Sub BtnCopy_Click(sender As Object, e As EventArgs) Handles BtnCopy.Click
        BtnCopy.NotifyDefault(False)
        Clipboard.SetText(WebView.Document.GetElementById("json").InnerText)
    End Sub

    Private Sub ViewFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cls As New JsonCls
        cls.json = JSON
        WebView.ObjectForScripting = cls
        WebView.DocumentText = My.Resources.view
    End Sub
End Class
