Imports System.Xml.Linq
Imports SK2514

''' <summary>The print-range dialog's input as the program joins it: checks, F3, operator change, groups.</summary>
Public Class DialogTests

    ''' <summary>
    ''' Each test starts from the shipped settings, no screen definition file and the two-store
    ''' master data.
    ''' </summary>
    Public Sub New()
        ProgramRun.ResetFiles()
        Db.ResetMasters()
    End Sub

    ''' <summary>Types the base date into its box and leaves it for the store box.</summary>
    Private Shared Sub EnterBaseDate(ByVal text As String)
        ' Focus goes to the date box first, so that moving it to the store box after setting the
        ' text runs the leave check.
        gFrmプリント範囲.txt日付From.Focus()
        gFrmプリント範囲.txt日付From.Text = text
        gFrmプリント範囲.txt店舗From.Focus()
    End Sub

    <Fact>
    Public Sub WrongBaseDate_SetsTheErrorFlag_F8ShowsMessage17_CorrectingClearsIt()
        ' aggregated starts True, so the final assertion shows that the table really stayed
        ' Nothing.
        Dim flags As New List(Of Boolean), aggregated As Boolean = True
        Dim run As New ProgramRun
        ' Steps: tick store 1 in the store list, type an impossible date, read the flag and press
        ' F8, type a valid date, then read the flag again and press F1.
        run.OnForm("店舗選択", Sub(f) ProgramRun.Tick(f, 1)) _
           .OnDialog(Sub() EnterBaseDate("2026/13/45")) _
           .OnDialog(Sub()
                         flags.Add(gFrmプリント範囲.mblnERR_On)
                         ProgramRun.Key(Keys.F8)
                     End Sub) _
           .OnDialog(Sub() EnterBaseDate("2026/12/16")) _
           .OnDialog(Sub()
                         flags.Add(gFrmプリント範囲.mblnERR_On)
                         ' Read before F1, so a table here could only come from the earlier F8,
                         ' which the error stopped.
                         aggregated = gFrm集計明細.gudtOutTable_1 IsNot Nothing
                         ProgramRun.Key(Keys.F1)
                     End Sub).Run()

        ' The flag was on after the bad date and off after the correction.
        Assert.Equal({True, False}, flags)
        ' The wrong date is checked again when focus leaves the store box for the date box.
        Assert.Equal({"基準日付を設定してください。", "実行条件に誤りがあります。入力内容を確認してください。", "基準日付を設定してください。"},
                     run.FooterMessages)
        Assert.False(aggregated)
    End Sub

    <Fact>
    Public Sub F3_PutsTheInitialTextBack_ClearsTheErrorAndOpensTheStoreListAgain()
        ' errorOn starts True, so False afterwards shows that F3 cleared the flag.
        Dim dateText As String = Nothing, errorOn As Boolean = True
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) ProgramRun.Tick(f, 1)) _
           .OnDialog(Sub() EnterBaseDate("x")) _
           .OnDialog(Sub() ProgramRun.Key(Keys.F3)) _
           .OnForm("店舗選択", Sub(f) f.Close()) _
           .OnDialog(Sub()
                         dateText = gFrmプリント範囲.txt日付From.Text
                         errorOn = gFrmプリント範囲.mblnERR_On
                         ProgramRun.Key(Keys.F1)
                     End Sub).Run()

        ' The initial text F3 puts back is today's date.
        Assert.Equal(Format(Now, "yyyy/MM/dd"), dateText)
        Assert.False(errorOn)
    End Sub

    ''' <summary>
    ''' Shift+F1 opens the 担当者 window, which gets the answer and OK; the header slot 8 then read
    ''' must equal what F1 saved into the settings file.
    ''' </summary>
    Private Shared Function OperatorChange(ByVal answer As String) As String
        Dim header As String = Nothing
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) f.Close()) _
           .OnDialog(Sub() ProgramRun.Key(Keys.F1 Or Keys.Shift)) _
           .OnForm("担当者", Sub(f)
                               ProgramRun.Find(Of TextBox)(f).First().Text = answer
                               ProgramRun.Press(f, "OK")
                           End Sub) _
           .OnDialog(Sub()
                         header = gFrmプリント範囲.CntHP.mcntHP_NAME(8)
                         ProgramRun.Key(Keys.F1)
                     End Sub).Run()
        Assert.Equal(header, XDocument.Load(ProgramRun.IniFile).Root.Element("Xml担当者").Value)
        Return header
    End Function

    <Fact>
    Public Sub ShiftF1_ChangesTheOperatorThatF1Saves_ANonNumberChangesNothing()
        ' "42" is shown zero-padded; the second run keeps the settings file written by the first,
        ' so "abc" leaves "00042".
        Assert.Equal("00042", OperatorChange("42"))
        Assert.Equal("00042", OperatorChange("abc"))
    End Sub

    <Fact>
    Public Sub CheckAndRadioGroupsWithFlag1_AreDrawnAndRaiseTheirBoxNumber()
        ' Switches the Dummy entries of check group 1 and radio group 2 from 0 to 1 in the saved
        ' definition.
        ProgramRun.EditDefinition(Function(d)
                                      d.Xmlチェック1 = d.Xmlチェック1.Replace("Dummy,0,", "Dummy,1,")
                                      d.Xmlラジオ2 = d.Xmlラジオ2.Replace("Dummy,0,", "Dummy,1,")
                                      Return d
                                  End Function)
        Dim raised As New List(Of String)
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) f.Close()) _
           .OnDialog(Sub()
                         AddHandler gFrmプリント範囲.Frmプリント範囲_Chk1Chg, Sub(k) raised.Add("Chk1:" & k)
                         AddHandler gFrmプリント範囲.Frmプリント範囲_Rbn2Chg, Sub(k) raised.Add("Rbn2:" & k)
                         ProgramRun.Find(Of CheckBox)(gFrmプリント範囲).First(Function(c) c.Text = "店舗合計").Checked = True
                         ProgramRun.Find(Of RadioButton)(gFrmプリント範囲).First(Function(c) c.Text = "月　次").Checked = True
                         ProgramRun.Key(Keys.F1)
                     End Sub)
        run.Run()
        Assert.Equal({"Chk1:2", "Rbn2:3"}, raised)
    End Sub

End Class
