''' <summary>
''' BtnYes answers DialogResult.Yes and BtnNo DialogResult.No, so ShowMessageBox reads the answer
''' from ShowDialog.
''' </summary>
Friend Class MessageFrm

End Class
