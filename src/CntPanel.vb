Imports Npgsql

Namespace Global.Frmプリント範囲

    ''' <summary>
    ''' ヘッダーパネル: title (0), name (1), version (2), store, terminal and operator captions and
    ''' values (3 to 8) and the printer (11).
    ''' </summary>
    Public Class CntHeader
        Inherits Panel

        ''' <summary>
        ''' Caller-filled texts, one per label index. They reach the screen only when mcntHP_Disp
        ''' copies each entry to the label with the same index.
        ''' </summary>
        Public mcntHP_NAME(0 To 11) As String
        ''' <summary>
        ''' Created and added in the constructor, one label for each index from 0 to 11. Only
        ''' indexes 0 to 8 and 11 are given a position here.
        ''' </summary>
        Private ReadOnly mlblName(0 To 11) As Label

        Public Sub New()
            Me.Dock = DockStyle.Top
            Me.Height = 70
            Me.BackColor = Color.Navy
            For i As Integer = 0 To 11
                mlblName(i) = New Label With {.ForeColor = Color.White, .AutoSize = True}
                Me.Controls.Add(mlblName(i))
            Next
            mlblName(0).Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
            mlblName(0).Location = New Point(380, 20)
            mlblName(1).Location = New Point(10, 10)
            mlblName(2).Location = New Point(10, 30)
            For i As Integer = 3 To 8
                ' Captions and values sit in two columns 80 px apart and three rows 20 px apart.
                ' For example, i=3 gives (760,5), i=4 gives (840,5), i=5 gives (760,25) and i=8
                ' gives (840,45).
                mlblName(i).Location = New Point(760 + ((i - 3) Mod 2) * 80, 5 + ((i - 3) \ 2) * 20)
            Next
            mlblName(11).Location = New Point(10, 50)
        End Sub

        ''' <summary>
        ''' Clears only the strings. The labels keep their old text until mcntHP_Disp is called.
        ''' </summary>
        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        ''' <summary>
        ''' Copies all twelve strings to their labels in one pass, so set every wanted mcntHP_NAME
        ''' entry before calling it.
        ''' </summary>
        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' フッターパネル: the message line, the progress bar and the 24 function key buttons
    ''' (F1 to F12, Shift+F1 to Shift+F12).
    ''' </summary>
    Public Class CntFooter
        Inherits Panel

        ''' <summary>
        ''' Raised with the key number 1 to 24 when a footer button is clicked. It carries the same
        ''' numbering as the function keys.
        ''' </summary>
        Public Event FuncClick(ByVal intKey As Integer)

        ''' <summary>
        ''' These arrays are indexed by key number. Slot 0 is reset by mcntFP_Init, but the display
        ''' loops start at 1.
        ''' </summary>
        Public mcntFPintF_FUNC(0 To 24) As Boolean
        Public mcntFPstrL_NAME(0 To 24) As String
        Public mcntFPstrB_NAME(0 To 24) As String
        Public mcntFPcolBColor(0 To 24) As Color
        Public mcntFPcolFColor(0 To 24) As Color
        ''' <summary>
        ''' Shown only by cntsubFP_Disp(5).
        ''' </summary>
        Public mcntFPstrMsg As String
        ''' <summary>
        ''' Index 0 is the progress maximum and index 1 the current value. cntsubFP_Disp(6) applies
        ''' both.
        ''' </summary>
        Public mcntFPintPbar(0 To 1) As Integer

        Private ReadOnly mlblMsg As New Label With {.Location = New Point(10, 5), .Size = New Size(700, 20)}
        Private ReadOnly mPbar As New ProgressBar With {.Location = New Point(720, 5), .Size = New Size(290, 18)}
        Private ReadOnly mbtnFunc(0 To 24) As Button

        Public Sub New()
            Me.Dock = DockStyle.Bottom
            Me.Height = 110
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mPbar)
            For i As Integer = 1 To 24
                ' Each button's handler captures its own copy. A lambda that captured the For
                ' variable itself would share one variable across iterations.
                Dim intKey As Integer = i
                mbtnFunc(i) = New Button With {.Name = "btnF" & i, .TabStop = False, .Size = New Size(80, 38), _
                                               .Location = New Point(10 + ((i - 1) Mod 12) * 84, 28 + ((i - 1) \ 12) * 40)}
                AddHandler mbtnFunc(i).Click, Sub() RaiseEvent FuncClick(intKey)
                Me.Controls.Add(mbtnFunc(i))
            Next
            ' Fills the arrays at construction, so a first cntsubFP_Disp(1) shows empty captions
            ' in system colors.
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        '1: キー表示(有効・無効は subEnabled), 5: メッセージ, 6: プログレスバー
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
            ' Any other intType changes nothing but still repaints through Update.
            Select Case intType
                Case 1
                    For i As Integer = 1 To 24
                        ' The two caption strings become the button's upper and lower lines.
                        mbtnFunc(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        mbtnFunc(i).BackColor = mcntFPcolBColor(i)
                        mbtnFunc(i).ForeColor = mcntFPcolFColor(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' Maximum is set first and kept at least 1, so the clamp on the next line uses
                    ' the new maximum. A Value outside Minimum..Maximum would throw. For example,
                    ' {200,250} shows 200/200, {0,5} shows 1/1 and {200,-3} shows 0.
                    mPbar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mPbar.Value = Math.Max(Math.Min(mcntFPintPbar(1), mPbar.Maximum), 0)
            End Select
            ' Repaints at once, so messages and progress appear while a long loop is still
            ' running.
            Me.Update()
        End Sub

        ''' <summary>
        ''' blnKey must reach index 24, or the loop throws IndexOutOfRangeException. Index 0 is
        ''' ignored.
        ''' </summary>
        Public Sub subEnabled(ByVal blnKey() As Boolean)
            For i As Integer = 1 To 24
                mbtnFunc(i).Enabled = blnKey(i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' 自由選択: the company's stores (TENPO) or seasons (KISETU), each with a check box. OK keeps
    ''' the ticks; they stay when the list opens again.
    ''' </summary>
    Public Class mFrm自由選択
        Inherits Form

        ''' <summary>
        ''' One store code with its tick, copied out of the list after OK.
        ''' </summary>
        Public Structure udtTENPO_SET
            Public intCd As Integer
            Public blnTSEL As Boolean
        End Structure

        ''' <summary>
        ''' Rebuilt only when OK is pressed with the TENPO table. It stays Nothing until then.
        ''' </summary>
        Public mudtTENPO_SET() As udtTENPO_SET
        Public mintTenpo_Max As Integer
        ''' <summary>
        ''' Filled instead of the TENPO arrays when the table is anything other than TENPO.
        ''' </summary>
        Public mudtKISETU_SET() As udt選択_SET
        Public mintKisetu_Max As Integer

        ''' <summary>
        ''' Placed into the query text, and compared with "TENPO" to choose which result arrays are
        ''' filled.
        ''' </summary>
        Private ReadOnly mstrTable As String
        ''' <summary>
        ''' Codes in the same order as the list items, so item i always stands for mintCd(i) without
        ''' parsing its text.
        ''' </summary>
        Private ReadOnly mintCd As New List(Of Integer)
        Private ReadOnly clb選択 As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}

        Public Sub New(ByVal strTable As String, ByVal strTitle As String)
            mstrTable = strTable
            Me.Text = strTitle
            Me.ClientSize = New Size(320, 420)
            Me.StartPosition = FormStartPosition.CenterParent
            Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
            ' Its DialogResult closes the modal form and makes ShowDialog return OK.
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            pnl.Controls.Add(btnCancel)
            pnl.Controls.Add(btnOK)
            Me.Controls.Add(clb選択)
            Me.Controls.Add(pnl)
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        Public Sub sub選択(ByVal cnn As NpgsqlConnection, ByVal intKaisya As Integer)
            Dim i As Integer
            ' The list is loaded from the database only on the first call. Later calls reuse the
            ' items and their ticks.
            If mintCd.Count = 0 Then
                Using cmd As New NpgsqlCommand("SELECT CD, NAME FROM " & mstrTable & " WHERE KAISYA = @kaisya ORDER BY CD", cnn)
                    cmd.Parameters.AddWithValue("kaisya", intKaisya)
                    Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                        While rdr.Read()
                            mintCd.Add(rdr.GetInt32(0))
                            ' Shown as "code:name". The code is kept separately in mintCd.
                            clb選択.Items.Add(rdr.GetInt32(0) & ":" & rdr.GetString(1))
                        End While
                    End Using
                End Using
            End If
            ' Snapshots the ticks before the dialog opens. An empty list gives a zero-length
            ' array.
            Dim blnBefore(mintCd.Count - 1) As Boolean
            For i = 0 To mintCd.Count - 1
                blnBefore(i) = clb選択.GetItemChecked(i)
            Next
            ' Any close other than OK puts back the snapshot, so the ticks the user changed are
            ' undone and the result arrays stay untouched.
            If Me.ShowDialog() <> DialogResult.OK Then
                For i = 0 To mintCd.Count - 1
                    clb選択.SetItemChecked(i, blnBefore(i))
                Next
                Exit Sub
            End If
            If mstrTable = "TENPO" Then
                mintTenpo_Max = mintCd.Count
                ' With no rows this ReDims to an empty array and sets the count to 0.
                ReDim mudtTENPO_SET(mintCd.Count - 1)
                For i = 0 To mintCd.Count - 1
                    mudtTENPO_SET(i).intCd = mintCd(i)
                    mudtTENPO_SET(i).blnTSEL = clb選択.GetItemChecked(i)
                Next
            Else
                mintKisetu_Max = mintCd.Count
                ReDim mudtKISETU_SET(mintCd.Count - 1)
                For i = 0 To mintCd.Count - 1
                    mudtKISETU_SET(i).intCd = mintCd(i)
                    mudtKISETU_SET(i).blnSEL = clb選択.GetItemChecked(i)
                Next
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Code-and-tick pair shared by the season, supplier and maker selections.
    ''' </summary>
    Public Structure udt選択_SET
        Public intCd As Integer
        Public blnSEL As Boolean
    End Structure

    Public Structure udtBUMON_SET
        Public intCd As Integer
        Public blnBSEL As Boolean
    End Structure

    '部門・仕入先・メーカーの自由選択: this program opens none of them, and only reads their ticks.
    Public Class mFrm部門選択
        ''' <summary>
        ''' Count paired with mudtBUMON_SET. Neither is filled anywhere in this class.
        ''' </summary>
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udtBUMON_SET
    End Class

    Public Class mFrm仕入選択
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udt選択_SET
    End Class

    Public Class mFrmメーカー選択
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udt選択_SET
    End Class

End Namespace
