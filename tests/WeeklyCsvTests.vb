Imports SK2514

Public Class WeeklyCsvTests

    ''' <summary>
    ''' One temp path is shared by every test, and the constructor deletes it so each test reads
    ''' only what its own run saved.
    ''' </summary>
    Private ReadOnly mstrCsv As String = Path.Combine(Path.GetTempPath(), "sk2514_test.csv")
    ''' <summary>
    ''' Filled by RunF8's last dialog handler with the comma-joined names of the footer buttons
    ''' enabled after F8.
    ''' </summary>
    Private mstrEnabledButtons As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so files, masters and the CSV are reset before
    ''' every test.
    ''' </summary>
    Public Sub New()
        ProgramRun.ResetFiles()
        Db.ResetMasters()
        If File.Exists(mstrCsv) Then File.Delete(mstrCsv)
    End Sub

    ''' <summary>Sales (date, store, department, season, sales, loss) and stock movements (date, store, department, season, kind, amount).</summary>
    Private Shared Sub AddData(ByVal sales As String, ByVal stock As String)
        ' The value lists are spliced into the SQL as given; an empty string skips the insert,
        ' since VALUES needs at least one row.
        If sales <> "" Then Db.Exec("INSERT INTO URTZM (HDATE, TENPO, BUMON, KISETU, URKEI, UNEBIK) VALUES " & sales)
        If stock <> "" Then Db.Exec("INSERT INTO ZAIKZ (HDATE, TENPO, BUMON, KISETU, KBN, UKEI) VALUES " & stock)
    End Sub

    ''' <summary>Ticks the stores and seasons, sets the base date, presses F8 and saves the CSV, then F1.</summary>
    Private Function RunF8(ByVal stores() As Integer, ByVal seasons() As Integer, Optional ByVal baseDate As String = "2026/12/16",
                           Optional ByVal saveAs As Action(Of Form) = Nothing) As ProgramRun
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) ProgramRun.Tick(f, stores)) _
           .OnDialog(Sub()
                         ' Moving focus from the store box to the season box is expected to open
                         ' シーズン選択, the next form in the chain.
                         gFrmプリント範囲.txt店舗From.Focus()
                         gFrmプリント範囲.txt季節From.Focus()
                     End Sub) _
           .OnForm("シーズン選択", Sub(f) ProgramRun.Tick(f, seasons)) _
           .OnDialog(Sub()
                         gFrmプリント範囲.txt日付From.Text = baseDate
                         ProgramRun.Key(Keys.F8)
                     End Sub)
        If saveAs IsNot Nothing Then run.OnForm("週間店舗分析ＣＳＶ書出し", saveAs)
        run.OnDialog(Sub()
                         ' Read before F1 closes the dialog, while the footer still reflects the
                         ' state left by F8.
                         mstrEnabledButtons = String.Join(",", ProgramRun.Find(Of Button)(gFrmプリント範囲.CntFP).Where(Function(b) b.Enabled).Select(Function(b) b.Name))
                         ProgramRun.Key(Keys.F1)
                     End Sub).Run()
        Return run
    End Function

    Private Function Csv() As String
        Return File.ReadAllText(mstrCsv, ProgramRun.Shift_JIS)
    End Function

    <Fact>
    Public Sub F8_WritesTheWeeklyCsvFromBothWeeksLossAndStock()
        ' Base date Wed 2026/12/16, weeks from Monday: base week 12/14-12/20, earlier week 12/07-12/13.
        AddData("(20261208, 1, 10, 1, 100000, 0), (20261215, 1, 10, 1, 300000, 5000), (20261216, 3, 20, 1, 120000, 0)," &
                "(20261217, 3, 30, 1, 60000, 2000), (20261221, 1, 10, 1, 999000, 0), (20261215, 1, 10, 2, 777000, 0)",
                "(20261201, 1, 10, 1, 1, 500000), (20261210, 1, 10, 1, 11, 100000), (20261216, 3, 20, 1, 7, 240000)," &
                "(20261218, 3, 20, 1, 1, 999000), (20261205, 3, 20, 1, 5, 888000)")

        ' Sales appear in thousands: 100000 on 12/08 is the 100 of ～２Ｗ, and 300000 with a 5000
        ' loss on 12/15 gives 300 and -5; the 12/21 row and the season 2 row fall outside.
        RunF8({1, 3}, {1}, saveAs:=Sub(f) ProgramRun.SaveAs(f, mstrCsv))

        ' 売上構成比 is each item's share of its column's ～１Ｗ売上: 120/180 = 66.67 and 300/480 = 62.50.
        ' 在庫回転 matches 在庫額 / ～１Ｗ売上 × 7, rounded, so 400/300×7 = 9.33 becomes 9. The その他 item's 60
        ' reaches store 3's total of 180, yet its own 店舗合計 cell stays 0.
        Assert.Equal(String.Join(vbCrLf,
            "週間店舗分析(SK2514)", "",
            "アイテム,,1:本店,3:駅前店,88888:その他,99999:店舗合計,",
            "10:婦人,～２Ｗ売上,100,0,0,100,", ",～１Ｗ売上,300,0,0,300,", ",ロス,-5,0,0,-5,",
            ",売上構成比,100.00,0.00,0.00,62.50,", ",在庫額,400,0,0,400,", ",在庫回転,9,0,0,9,",
            "20:紳士,～２Ｗ売上,0,0,0,0,", ",～１Ｗ売上,0,120,0,120,", ",ロス,0,0,0,0,",
            ",売上構成比,0.00,66.67,0.00,25.00,", ",在庫額,0,240,0,240,", ",在庫回転,0,14,0,14,",
            "88888:その他,～２Ｗ売上,0,0,0,0,", ",～１Ｗ売上,0,60,0,0,", ",ロス,0,-2,0,0,",
            ",売上構成比,0.00,33.33,0.00,0.00,", ",在庫額,0,0,0,0,", ",在庫回転,0,0,0,0,",
            "99999:アイテム合計,～２Ｗ売上,100,0,0,100,", ",～１Ｗ売上,300,180,0,480,", ",ロス,-5,-2,0,-7,",
            ",売上構成比,62.50,37.50,0.00,100.00,", ",在庫額,400,240,0,640,", ",在庫回転,9,9,0,9,") & vbCrLf, Csv())
        ' After F8 each footer button is enabled exactly when its key works, as at the start.
        Assert.Equal("btnF1,btnF3,btnF8,btnF13,btnF17", mstrEnabledButtons)
    End Sub

    <Fact>
    Public Sub F8_StoreAndSeasonTicksLimitTheData_NothingTickedMatchesNothing()
        ' Of the three rows only store 3, season 2 (400000) passes the ticks, giving 400 in the
        ' store 3 and 店舗合計 columns.
        AddData("(20261215, 1, 10, 1, 100000, 0), (20261215, 3, 10, 1, 200000, 0), (20261215, 3, 10, 2, 400000, 0)", "")

        RunF8({3}, {2}, saveAs:=Sub(f) ProgramRun.SaveAs(f, mstrCsv))
        Assert.Contains("10:婦人,～２Ｗ売上,0,0,0," & vbCrLf & ",～１Ｗ売上,400,0,400," & vbCrLf, Csv())
        File.Delete(mstrCsv)

        ' With no season ticked, even the sales of stores 1 and 3 are expected to give all zeros.
        RunF8({1, 3}, {}, saveAs:=Sub(f) ProgramRun.SaveAs(f, mstrCsv))
        Assert.Contains("99999:アイテム合計,～２Ｗ売上,0,0,0,0," & vbCrLf & ",～１Ｗ売上,0,0,0,0," & vbCrLf, Csv())
    End Sub

    <Fact>
    Public Sub F8_NumericRangeOfAnItemWithFlag1FiltersItsColumn()
        ' The department item shown as a range box (flag 1, To box), set to 20-20.
        ProgramRun.EditDefinition(Function(d)
                                      ' The replaced text must match the stored item exactly,
                                      ' padding included, or the definition stays as it was and no
                                      ' To box appears.
                                      d.Xml部門 = d.Xml部門.Replace("部門*:      　 ,0000,", "部門*:      　 ,0001,")
                                      Return d
                                  End Function)
        Db.ResetMasters()
        AddData("(20261215, 1, 10, 1, 100000, 0), (20261215, 1, 20, 1, 200000, 0)", "")
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) ProgramRun.Tick(f, 1)) _
           .OnDialog(Sub()
                         gFrmプリント範囲.txt店舗From.Focus()
                         gFrmプリント範囲.txt季節From.Focus()
                     End Sub) _
           .OnForm("シーズン選択", Sub(f) ProgramRun.Tick(f, 1)) _
           .OnDialog(Sub()
                         gFrmプリント範囲.txt日付From.Text = "2026/12/16"
                         ' With 20–20, department 10's 100000 is dropped and only department 20's
                         ' 200000 reaches the 200.
                         gFrmプリント範囲.txt部門From.Text = "20"
                         gFrmプリント範囲.txt部門To.Text = "20"
                         ProgramRun.Key(Keys.F8)
                     End Sub) _
           .OnForm("週間店舗分析ＣＳＶ書出し", Sub(f) ProgramRun.SaveAs(f, mstrCsv)) _
           .OnDialog(Sub() ProgramRun.Key(Keys.F1)).Run()

        Assert.Contains("10:婦人,～２Ｗ売上,0,0,0," & vbCrLf & ",～１Ｗ売上,0,0,0," & vbCrLf, Csv())
        Assert.Contains("20:紳士,～２Ｗ売上,0,0,0," & vbCrLf & ",～１Ｗ売上,200,0,200," & vbCrLf, Csv())
    End Sub

    <Fact>
    Public Sub F8_SaveDialogCancelled_ShowsMessage21AndWritesNothing()
        AddData("(20261215, 1, 10, 1, 100000, 0)", "")
        ' The offered name, in the offered folder or, kept bare, in the current one.
        Dim strOffered() As String = Nothing
        Dim run As ProgramRun = RunF8({1}, {1}, saveAs:=Sub(f)
                                                           ' Read from the form's file name box before
                                                           ' cancelling, to know which paths a wrong save would
                                                           ' create.
                                                           Dim strName As String = ProgramRun.FileNameBox(f).Text
                                                           strOffered = {Path.Combine(gobjCommDB.mstrCSV_Write_Path, strName), Path.GetFullPath(strName)}
                                                           For Each strFile As String In strOffered
                                                               ' Deleting first means any file found afterwards can
                                                               ' only have come from this run.
                                                               File.Delete(strFile)
                                                           Next
                                                           ProgramRun.Press(f, "Cancel")
                                                       End Sub)
        Assert.Contains("キャンセルしました。", run.FooterMessages)
        Assert.False(File.Exists(strOffered(0)) OrElse File.Exists(strOffered(1)))
    End Sub

    <Fact>
    Public Sub F8_NoDepartmentStorePair_PutsEverythingUnderその他AndTheTotals()
        ' Message 15 needs an empty gdtbMain, but the four その他/total rows are always made.
        Db.Exec("TRUNCATE BUMON")
        ' The sale at store 1, department 10 is expected under the その他 item and the その他 column,
        ' with no store 1 column at all.
        AddData("(20261215, 1, 10, 1, 100000, 0)", "")
        Dim run As ProgramRun = RunF8({1}, {1}, saveAs:=Sub(f) ProgramRun.SaveAs(f, mstrCsv))
        Assert.Empty(run.Messages)
        Assert.Equal(String.Join(vbCrLf,
            "週間店舗分析(SK2514)", "", "アイテム,,88888:その他,99999:店舗合計,",
            "88888:その他,～２Ｗ売上,0,0,", ",～１Ｗ売上,100,0,", ",ロス,0,0,", ",売上構成比,0.00,0.00,", ",在庫額,0,0,", ",在庫回転,0,0,",
            "99999:アイテム合計,～２Ｗ売上,0,0,", ",～１Ｗ売上,0,100,", ",ロス,0,0,", ",売上構成比,0.00,100.00,", ",在庫額,0,0,", ",在庫回転,0,0,") & vbCrLf,
            Csv())
    End Sub

    <Fact>
    Public Sub F8_DatabaseErrorInAPass_StopsTheRunWithoutCsv()
        AddData("(20261215, 1, 10, 1, 100000, 0)", "")
        ' Renaming the stock table makes its query fail inside the F8 pass while the sales table
        ' stays usable.
        Db.Exec("ALTER TABLE ZAIKZ RENAME TO ZAIKZ_AWAY")
        Try
            Dim run As ProgramRun = RunF8({1}, {1})
            Assert.Single(run.Messages)
            ' The one message is expected to carry the database's error text, which names zaikz.
            Assert.Contains("zaikz", run.Messages(0))
            ' The save form never opening shows that the run stopped before the CSV step.
            Assert.DoesNotContain("週間店舗分析ＣＳＶ書出し", run.Windows)
        Finally
            ' Renamed back in Finally so later tests find ZAIKZ even when an assertion fails.
            Db.Exec("ALTER TABLE ZAIKZ_AWAY RENAME TO ZAIKZ")
        End Try
    End Sub

End Class
