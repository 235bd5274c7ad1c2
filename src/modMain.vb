Module modMain
    ' Colours of lbMsg in frmGongJu: errors, and progress or completion.
    Public ErrColor As Color = Color.Red
    Public OKColor As Color = Color.Black

    Public Sub Main()
        Dim frmMain As New frmGongJu
        frmMain.ShowDialog()
    End Sub
End Module
