Imports SK2514

''' <summary>Shift+F5 設定: the screen definition file edited through FrmSK2514_設定.</summary>
Public Class SettingsTests

    ''' <summary>Opens 設定 with Shift+F5, sets one field, presses OK or キャンセル, then F1; returns header slot 11.</summary>
    Private Shared Function EditInSettings(ByVal field As String, ByVal value As String, ByVal button As String) As String
        Dim printer As String = Nothing
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) f.Close()) _
           .OnDialog(Sub()
                         ' Slot 11 is read before Shift+F5, so it shows the printer loaded at this
                         ' start, not the value about to be edited.
                         printer = gFrmプリント範囲.CntHP.mcntHP_NAME(11)
                         ProgramRun.Key(Keys.F5 Or Keys.Shift)
                     End Sub) _
           .OnForm("SK2514 設定", Sub(f)
                                    Dim grid As DataGridView = ProgramRun.Find(Of DataGridView)(f).First()
                                    For Each row As DataGridViewRow In grid.Rows
                                        ' Column 0 holds the item name and column 1 its value; a
                                        ' name that matches no row leaves the grid unchanged.
                                        If CStr(row.Cells(0).Value) = field Then row.Cells(1).Value = value
                                    Next
                                    ProgramRun.Press(f, button)
                                End Sub) _
           .OnDialog(Sub() ProgramRun.Key(Keys.F1)).Run()
        ' Returned after Run so the caller sees the value captured inside the dialog handler.
        Return printer
    End Function

    <Fact>
    Public Sub ShiftF5_OKWritesTheDefinitionForTheNextStart_CancelLeavesTheFile()
        ProgramRun.ResetFiles()
        Db.ResetMasters()
        ' The reset definition has no printer, so the first run reads an empty slot before OK
        ' writes PRN-1.
        Assert.Equal("", EditInSettings("Xmlプリンター", "PRN-1", "OK"))
        Assert.Contains("<Xmlプリンター>PRN-1</Xmlプリンター>", File.ReadAllText(ProgramRun.DefFile, ProgramRun.Shift_JIS))

        Dim before() As Byte = File.ReadAllBytes(ProgramRun.DefFile)
        ' The second start already shows PRN-1, which proves the first OK reached the file; キャンセル
        ' must then leave its bytes untouched.
        Assert.Equal("PRN-1", EditInSettings("Xmlプリンター", "PRN-2", "キャンセル"))
        Assert.Equal(before, File.ReadAllBytes(ProgramRun.DefFile))
    End Sub

End Class
