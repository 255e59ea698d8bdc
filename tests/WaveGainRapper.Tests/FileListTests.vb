Public Class FileListTests

    <Fact>
    Public Sub AddFilesMakesRowsOnceSortedByAlbum()
        OnUi(Sub(dir)
                 Dim a As String = MakeWave(dir, "B\b1.wav", 0.2)
                 Dim b As String = MakeWave(dir, "A\a1.take2.wav", 0.2)
                 Dim fm As fmMain = OpenMain()
                 Using answer As New DialogAnswerer()
                     answer.Handlers.Enqueue(Sub(f) DialogAnswerer.ChooseFiles(fm.OpenFileDialog, """" & a & """ """ & b & """"))
                     fm.tsmFileAdd.PerformClick()
                     answer.Handlers.Enqueue(Sub(f) DialogAnswerer.ChooseFiles(fm.OpenFileDialog, a))
                     fm.tsbFileAdd.PerformClick()
                     Console.WriteLine(String.Join(vbLf, answer.Messages))
                 End Using
                 For Each r In Rows(fm) : Console.WriteLine(String.Join("|", r)) : Next
             End Sub)
    End Sub
End Class
