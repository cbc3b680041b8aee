Imports Npgsql

Namespace Global.Frm集計明細

    ''' <summary>
    ''' 集計明細: sums one measure of the sales (URTZM) or stock movement (ZAIKZ) table under the
    ''' conditions and grouping set in its parameters. ShowDialog shows that it is aggregating, runs
    ''' the query into gudtOutTable_1 and closes itself.
    ''' </summary>
    Public Class mFrm集計明細
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Connection the aggregation command runs on; the caller sets it before showing the form.
        ''' </summary>
        Public gcnnMate As NpgsqlConnection

        ''' <summary>
        ''' One per column index of mstrColumn: blnWhereFlag turns on that column's condition,
        ''' lngFrom/lngTo bound it, and intGroup &gt;= 0 puts the column in GROUP BY in ascending
        ''' intGroup order, while -1 leaves it out.
        ''' </summary>
        Public Structure udtPara基本
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            Public intGroup As Integer
        End Structure
        ''' <summary>
        ''' Only indexes 3, 4 and 11 are read, each choosing one measure to sum.
        ''' </summary>
        Public Structure udtPara明細
            Public blnGetFlag As Boolean
        End Structure
        ''' <summary>
        ''' Index 51 or 25 adds a plain sum per measure; index 41 adds a weighted sum built from
        ''' indexes 1 to 40, whose intTotal41 is the weight.
        ''' </summary>
        Public Structure udtPara取得
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer
        End Structure
        Public Structure udtParaヒント
            Public strHinto As String
        End Structure

        ''' <summary>
        ''' gPara基本, gPara明細 and gParaヒント share the bounds 0 to 29, so one loop can index all three;
        ''' mstrColumn has the same 30 entries.
        ''' </summary>
        Public gPara基本(0 To 29) As udtPara基本
        Public gPara明細(0 To 29) As udtPara明細
        Public gPara取得(0 To 59) As udtPara取得
        Public gParaヒント(0 To 29) As udtParaヒント
        Public gstrHINBANFrom As String
        Public gstrHINBANTo As String

        '自由選択
        Public mudtTENPO_SET() As Integer
        ''' <summary>
        ''' Each *_Free_MAX counts the leading entries of its *_SET array that take part; the array
        ''' is cut to that length when the condition is built.
        ''' </summary>
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        Public gintDataTableNo As Integer
        ''' <summary>
        ''' When 1, the date condition becomes a cumulative upper bound instead of a range.
        ''' </summary>
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        ''' <summary>
        ''' True when the query failed, telling the caller not to use gudtOutTable_1.
        ''' </summary>
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As DataTable

        '基本パラメータの番号と列
        Private Shared ReadOnly mstrColumn() As String = {"", "HDATE", "", "TENPO", "DAIBUN", "BUNRUI", "BUMON", "SIIRE", "MAKER", _
            "CLASS", "SYOHIN", "TANTO", "TOKUI", "", "", "REPORT", "", "", "", "ITAKU", "REJI", "", "", "", "", "", "HINBAN", _
            "COLOR", "SIZE", "KISETU"}

        ''' <summary>
        ''' Builds its small fixed "aggregating" dialog in code, with no close box, and starts from
        ''' cleared parameters.
        ''' </summary>
        Public Sub New()
            Me.Text = "集計中"
            Me.ClientSize = New Size(240, 60)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ControlBox = False
            Me.Controls.Add(New Label With {.Text = "データを集計しています…", .AutoSize = True, .Location = New Point(20, 22)})
            subPara_new()
        End Sub

        ''' <summary>
        ''' Clears every parameter: no conditions, no grouping (intGroup -1), no measures, empty
        ''' hints and free-choice sets that are off with a count of 0.
        ''' </summary>
        Public Sub subPara_new()
            Dim i As Integer
            For i = 0 To UBound(gPara基本)
                gPara基本(i) = New udtPara基本 With {.intGroup = -1}
                gPara明細(i) = New udtPara明細
                gParaヒント(i).strHinto = ""
            Next
            For i = 0 To UBound(gPara取得)
                gPara取得(i) = New udtPara取得
            Next
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            ' Empty arrays rather than Nothing, so a set switched on with a count of 0 becomes an
            ' empty array, which matches no rows.
            mudtTENPO_SET = New Integer() {}
            mintTENPO_Free_MAX = 0
            mblnTenpoFree = False
            mudtBUMON_SET = New Integer() {}
            mintBUMON_Free_MAX = 0
            mblnBumonFree = False
            mudtSIIRE_SET = New Integer() {}
            mintSIIRE_Free_MAX = 0
            mblnSiireFree = False
            mudtMAKER_SET = New Integer() {}
            mintMAKER_Free_MAX = 0
            mblnMakerFree = False
            mudtKISETU_SET = New Integer() {}
            mintKISETU_Free_MAX = 0
            mblnKisetuFree = False
        End Sub

        'Shown comes only the first time; every pass shows the form again
        Private Sub mFrm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            ' Posted rather than run here, so the query starts only after this handler returns and
            ' the dialog is up; each showing runs it once, and hiding it on Close does not.
            If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub集計実行))
        End Sub

        Private Sub sub集計実行()
            ' Paints the label first, because Fill blocks the UI thread until the query ends.
            Me.Refresh()
            Try
                Using cmd As NpgsqlCommand = fnc集計SQL()
                    ' A fresh table on each run keeps rows from earlier runs out; if building the
                    ' command throws, the earlier table stays in place.
                    gudtOutTable_1 = New DataTable
                    Using adp As New NpgsqlDataAdapter(cmd)
                        adp.Fill(gudtOutTable_1)
                    End Using
                End Using
                gblnCancel = False
            Catch ex As Exception
                MsgBox(ex.Message)
                gblnCancel = True
            End Try
            ' Closing ends ShowDialog in the caller in both success and failure.
            Me.Close()
        End Sub

        ''' <summary>
        ''' SELECT hints, the group columns and one sum per requested figure and measure, FROM the
        ''' measure's table, WHERE the flagged conditions, GROUP BY the grouped columns.
        ''' </summary>
        Private Function fnc集計SQL() As NpgsqlCommand
            ' Parameters are added while the clauses are built; their names carry the column index
            ' so that conditions don't share a name.
            Dim cmd As New NpgsqlCommand("", gcnnMate)
            Dim strSelect As String = ""
            ' "1 = 1" lets every condition start with " AND ", even when none is flagged.
            Dim strWhere As String = " WHERE 1 = 1"
            Dim strGroup As String = ""
            Dim strTable As String = ""
            Dim i As Integer

            ' Hint texts go first, verbatim, so each must carry its own trailing separator.
            For i = 0 To UBound(gParaヒント)
                strSelect = strSelect & gParaヒント(i).strHinto
            Next

            'グループ項目(intGroup の順)
            Dim lstGroup As New List(Of Integer)
            For i = 0 To UBound(gPara基本)
                If gPara基本(i).intGroup >= 0 AndAlso mstrColumn(i) <> "" Then lstGroup.Add(i)
            Next
            ' Example: BUMON (6) with intGroup 0 and TENPO (3) with intGroup 1 give "BUMON AS
            ' GBUMON, TENPO AS GTENPO, " and " GROUP BY BUMON, TENPO"; List.Sort is unstable, so
            ' equal intGroup values have no fixed order.
            lstGroup.Sort(Function(a, b) gPara基本(a).intGroup.CompareTo(gPara基本(b).intGroup))
            For Each i In lstGroup
                strSelect = strSelect & mstrColumn(i) & " AS G" & mstrColumn(i) & ", "
                strGroup = strGroup & If(strGroup = "", " GROUP BY ", ", ") & mstrColumn(i)
            Next

            '取得項目 × 明細(金額)
            For Each intMeisai As Integer In New Integer() {4, 11, 3}
                If Not gPara明細(intMeisai).blnGetFlag Then Continue For
                Dim strMeasure As String
                Select Case intMeisai
                    Case 3
                        strMeasure = "UKEI"
                        strTable = "ZAIKZ"
                    Case 4
                        strMeasure = "URKEI"
                        strTable = "URTZM"
                    Case Else
                        strMeasure = "UNEBIK"
                        strTable = "URTZM"
                End Select
                ' Aliases end in the measure name, so that several measures in one SELECT don't
                ' collide.
                If gPara取得(51).blnGetFlag Then strSelect = strSelect & "COALESCE(SUM(" & strMeasure & "), 0) AS URIALL_" & strMeasure & ", "
                If gPara取得(25).blnGetFlag Then strSelect = strSelect & "COALESCE(SUM(" & strMeasure & "), 0) AS URI_N_" & strMeasure & ", "
                ' Example: indexes 2 (weight 1) and 5 (weight -1) give "CASE KBN WHEN @k2 THEN @w2
                ' * URKEI WHEN @k5 THEN @w5 * URKEI ELSE 0 END", which adds KBN 2 rows, subtracts
                ' KBN 5 rows and ignores others; with no weighted index the sum is 0.
                If gPara取得(41).blnGetFlag Then
                    Dim strCase As String = ""
                    For i = 1 To 40
                        If gPara取得(i).blnGetFlag AndAlso gPara取得(i).intTotal41 <> 0 Then
                            strCase = strCase & " WHEN @k" & i & " THEN @w" & i & " * " & strMeasure
                            cmd.Parameters.AddWithValue("k" & i, i)
                            cmd.Parameters.AddWithValue("w" & i, gPara取得(i).intTotal41)
                        End If
                    Next
                    strSelect = strSelect & "COALESCE(SUM(CASE KBN" & strCase & " ELSE 0 END), 0) AS TOT1_" & strMeasure & ", "
                End If
            Next

            '条件
            For i = 1 To UBound(gPara基本)
                ' Indexes with no column name never get a condition, and index 0 is skipped by the
                ' loop start.
                If mstrColumn(i) = "" Then Continue For
                ' Stays Nothing unless that column's free-choice list is on, which selects the =
                ' ANY branch below.
                Dim intSet() As Integer = Nothing
                Dim intMax As Integer
                Select Case i
                    Case 3
                        If mblnTenpoFree Then
                            intSet = mudtTENPO_SET
                            intMax = mintTENPO_Free_MAX
                        End If
                    Case 6
                        If mblnBumonFree Then
                            intSet = mudtBUMON_SET
                            intMax = mintBUMON_Free_MAX
                        End If
                    Case 7
                        If mblnSiireFree Then
                            intSet = mudtSIIRE_SET
                            intMax = mintSIIRE_Free_MAX
                        End If
                    Case 8
                        If mblnMakerFree Then
                            intSet = mudtMAKER_SET
                            intMax = mintMAKER_Free_MAX
                        End If
                    Case 29
                        If mblnKisetuFree Then
                            intSet = mudtKISETU_SET
                            intMax = mintKISETU_Free_MAX
                        End If
                End Select
                ' This bound is applied even when blnWhereFlag of the date is off, and lngFrom is
                ' ignored.
                If i = 1 AndAlso gintBaraType = 1 Then
                    '在庫は基準日までの累計
                    strWhere = strWhere & " AND HDATE <= @t1"
                    cmd.Parameters.AddWithValue("t1", gPara基本(1).lngTo)
                ElseIf Not gPara基本(i).blnWhereFlag Then
                ElseIf intSet IsNot Nothing Then
                    ' The Integer array is passed as one array parameter, matched with = ANY.
                    strWhere = strWhere & " AND " & mstrColumn(i) & " = ANY(@s" & i & ")"
                    ' Cuts to the first intMax entries; ReDim Preserve copies into a new array
                    ' held by the local, so the field keeps its full array.
                    ReDim Preserve intSet(intMax - 1)
                    cmd.Parameters.AddWithValue("s" & i, intSet)
                ElseIf i = 26 Then
                    ' HINBAN is bounded by the string fields, not by lngFrom/lngTo.
                    strWhere = strWhere & " AND HINBAN BETWEEN @f26 AND @t26"
                    cmd.Parameters.AddWithValue("f26", gstrHINBANFrom)
                    cmd.Parameters.AddWithValue("t26", gstrHINBANTo)
                Else
                    ' BETWEEN includes both bounds.
                    strWhere = strWhere & " AND " & mstrColumn(i) & " BETWEEN @f" & i & " AND @t" & i
                    cmd.Parameters.AddWithValue("f" & i, gPara基本(i).lngFrom)
                    cmd.Parameters.AddWithValue("t" & i, gPara基本(i).lngTo)
                End If
            Next

            ' TrimEnd drops the ", " left after the last select item; GROUP BY comes after WHERE.
            cmd.CommandText = "SELECT " & strSelect.TrimEnd(" "c, ","c) & " FROM " & strTable & strWhere & strGroup
            Return cmd
        End Function

    End Class

End Namespace
