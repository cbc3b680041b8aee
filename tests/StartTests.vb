Imports System.Xml.Linq
Imports SK2514

Public Class StartTests

    <Fact>
    Public Sub Start_WithoutDefinitionFile_WritesTheDefaultAndShowsItsItems_F1SavesTheSettings()
        ' The test relies on no definition file being present after this reset, since it checks
        ' afterwards that one was written.
        ProgramRun.ResetFiles()
        Db.ResetMasters()
        ' The shipped operator is rewritten in five digits when F1 saves the settings.
        Dim ini As XDocument = XDocument.Load(ProgramRun.IniFile)
        ini.Root.Element("Xml担当者").Value = "7"
        ' Saving through a Shift_JIS StreamWriter makes XDocument both declare and encode the file
        ' as Shift_JIS.
        Using writer As New StreamWriter(ProgramRun.IniFile, False, ProgramRun.Shift_JIS)
            ini.Save(writer)
        End Using
        Dim dialogText As String = Nothing, shown As New List(Of String), hidden As Boolean

        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) ProgramRun.Tick(f, 1)) _
           .OnDialog(Sub()
                         With gFrmプリント範囲
                             dialogText = .Text
                             ' Only visible boxes are collected, in this order, so the expected
                             ' list also fixes which boxes the default definition shows.
                             For Each txt As Control In {.txt店舗From, .txt日付From, .txt季節From}
                                 If txt.Visible Then shown.Add(txt.Text)
                             Next
                             hidden = Not .txt部門From.Visible AndAlso Not .txt日付To.Visible
                         End With
                         ProgramRun.Key(Keys.F1)
                     End Sub).Run()

        Assert.True(File.Exists(ProgramRun.DefFile))
        Assert.Equal("SK2514週間店舗分析", dialogText)
        Assert.Equal({"自由選択", Format(Now, "yyyy/MM/dd"), "自由選択"}, shown)
        Assert.True(hidden)
        Assert.Equal("00007", XDocument.Load(ProgramRun.IniFile).Root.Element("Xml担当者").Value)
    End Sub

    <Fact>
    Public Sub Start_WithBrokenDefinitionFile_ShowsMessage90AndEnds()
        ProgramRun.ResetFiles()
        ' An unclosed element makes the definition unreadable as XML.
        File.WriteAllText(ProgramRun.DefFile, "<XmlData><Xml店舗>broken")
        Dim run As New ProgramRun
        ' No form or dialog handler is registered, so the run only collects the message shown
        ' before the program ends.
        run.Run()
        Assert.Equal({"画面定義ファイルが読み込めませんでした。"}, run.Messages)
    End Sub

End Class
