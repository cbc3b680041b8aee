Imports Npgsql
Imports SK2514

Namespace Global.Frmプリント範囲

    ''' <summary>
    ''' プリント範囲指定画面: the suite's working screen. It lays out the items, check and radio
    ''' groups of the screen definition, checks the input, and raises events for focus, input and
    ''' the function keys to the program that opened it.
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' One field item. mintFlag 0 hides it and 10 or 11 marks free selection. mintNoteFlag 2
        ''' makes it a date item, and mintToTxtFlag 1 adds a To box. mintIndex sets the tab order,
        ''' mintNnsMaxByte sets the width and byte limit, and mstrMemo1 is its error message.
        ''' </summary>
        Public Structure udt項目Data
            Public mstrName As String
            Public mintFlag, mintKey, mintPosX, mintPosY, mintIndex, mintTabStop, mintHome, mintOrder, mintNoteFlag As Integer
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer
            Public mstrInitFrom, mstrInitTo As String
            Public mlngInitFrom, mlngInitTo As Long
            Public mintNnsMaxByte, mintCopyFlag As Integer
            Public mstrMemo1, mstrMemo2 As String
        End Structure

        'チェックボックス・ラジオボックスの群
        Public Structure udtチェックボックス項目Data
            ''' <summary>
            ''' A group is built only when mintFlag is 1. The per-box flag, caption and position
            ''' fields for boxes 1 to 8 are read by composed name through fnc群の値.
            ''' </summary>
            Public mintFlag As Integer
            Public mstrGbxNm As String
            Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
            Public mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag As Boolean
            Public mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
            Public mintchkNm1_X, mintchkNm1_Y, mintchkNm2_X, mintchkNm2_Y, mintchkNm3_X, mintchkNm3_Y, mintchkNm4_X, mintchkNm4_Y As Integer
            Public mintchkNm5_X, mintchkNm5_Y, mintchkNm6_X, mintchkNm6_Y, mintchkNm7_X, mintchkNm7_Y, mintchkNm8_X, mintchkNm8_Y As Integer
            Public mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4, mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
        End Structure

        Public Structure udtCommandData
            Public mstrConnand As String
        End Structure

        ''' <summary>
        ''' Frmプリント範囲_Out is raised after each enabled function key has been handled.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        ''' <summary>
        ''' Text-box events pass the box Tag (100 plus its tab index). Group events pass the box
        ''' number 1 to 8.
        ''' </summary>
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mcnnMate As NpgsqlConnection
        Public gobjCommDB As clsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtチェックボックス項目Data
        Public gudtラジオボックス項目Data() As udtチェックボックス項目Data
        Public gudt項目Data() As udt項目Data
        ''' <summary>
        ''' Enabled keys by key number 1 to 24. subFkey_Go ignores a disabled key, and
        ''' subFkey_Function pushes the array to the footer buttons.
        ''' </summary>
        Public Fkey(0 To 24) As Boolean
        ''' <summary>
        ''' This class only sets it to True, when 中止 is pressed. While it stays True, sub入力チェック does
        ''' nothing.
        ''' </summary>
        Public mblnChk_Cancel As Boolean
        ''' <summary>
        ''' Result of the last input check. True when at least one shown item was wrong.
        ''' </summary>
        Public mblnERR_On As Boolean
        ''' <summary>
        ''' Starts from the settings file at Load and changes through Shift+F1.
        ''' </summary>
        Public glngIni担当者 As Long

        Public WithEvents CntHP As New CntHeader
        Public WithEvents CntFP As New CntFooter
        ''' <summary>
        ''' One instance per selection, so the ticks carry over between openings.
        ''' </summary>
        Public gFrm店舗選択 As New mFrm自由選択("TENPO", "店舗選択")
        Public gFrm季節選択 As New mFrm自由選択("KISETU", "シーズン選択")
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To As New NnsTextBox.NnsTextBox
        Public txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo As New NnsTextBox.NnsTextBox
        Public txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番to As New NnsTextBox.NnsTextBox
        Public txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo, txt季節From, txt季節To, txt年月日From, txt年月日To As New NnsTextBox.NnsTextBox
        Public txt年月日２From, txt年月日２To, txt年月日３From, txt年月日３To, txt年月日４From, txt年月日４To As New NnsTextBox.NnsTextBox
        Public lbl年月 As New Label

        '項目番号(gudt項目Data の添字)順のテキストボックス
        Private mtxtFrom() As NnsTextBox.NnsTextBox
        Private mtxtTo() As NnsTextBox.NnsTextBox

        Public Sub New()
            Me.ClientSize = New Size(1024, 720)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.KeyPreview = True
            Me.BackColor = Color.FromArgb(224, 224, 224)
            ' Index 0 is Nothing, so an index equals its enumHead value. For example,
            ' mtxtFrom(enumHead.部門) is mtxtFrom(6), which is txt部門From.
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From, _
                txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom, _
                txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From, txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To, _
                txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo, _
                txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To, txt年月日３To, txt年月日４To}
            ' Every box starts hidden and out of the tab order. Load shows only the defined items.
            For i As Integer = 1 To 23
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                    txt.Visible = False
                    txt.TabStop = False
                    AddHandler txt.Enter, AddressOf txt_Enter
                    AddHandler txt.Leave, AddressOf txt_Leave
                    AddHandler txt.KeyDown, AddressOf txt_KeyDown
                    Me.Controls.Add(txt)
                Next
            Next
            lbl年月.Visible = False
            Me.Controls.Add(lbl年月)
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
        End Sub

        '画面定義による配置
        Private Sub mFrmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim i As Integer

            ' Implicit String-to-Long conversion, which throws if the text is not numeric.
            glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
            For i = 1 To 23
                With gudt項目Data(i)
                    ' Runs for every item, including hidden ones, so all boxes hold an initial
                    ' value.
                    sub初期値(i)
                    If .mintFlag <> 0 Then
                        Dim lblName As New Label
                        lblName.Text = .mstrName.Trim()
                        lblName.TextAlign = ContentAlignment.MiddleRight
                        ' The caption label fills the 200 px left of the box, right-aligned and
                        ' ending 5 px before it. For example, PosX 300 gives a label from 100 to
                        ' 295.
                        lblName.SetBounds(.mintPosX - 200, .mintPosY, 195, 20)
                        Me.Controls.Add(lblName)
                        ' From gets tab index 2*Index-1 and To gets 2*Index. For example,
                        ' mintIndex 3 gives 5 and 6, with Tags 105 and 106.
                        sub項目配置(mtxtFrom(i), i, .mintPosX, 2 * .mintIndex - 1)
                        If .mintToTxtFlag = 1 Then
                            Dim lblKara As New Label
                            lblKara.Text = "～"
                            lblKara.SetBounds(mtxtFrom(i).Right + 5, .mintPosY + 3, 20, 20)
                            Me.Controls.Add(lblKara)
                            ' The To box starts 30 px past the From box's right edge, with "～" in
                            ' the gap.
                            sub項目配置(mtxtTo(i), i, mtxtFrom(i).Right + 30, 2 * .mintIndex)
                        End If
                    End If
                    ' Attached after sub初期値, so setting the initial values during Load raises no
                    ' Txtchg.
                    AddHandler mtxtFrom(i).TextChanged, AddressOf txt_TextChanged
                    AddHandler mtxtTo(i).TextChanged, AddressOf txt_TextChanged
                End With
            Next
            ' Shown only when the 年月 item is defined.
            lbl年月.Visible = gudt項目Data(enumHead.年月).mintFlag <> 0

            For i = 1 To UBound(gudtチェックボックス項目Data)
                sub選択群作成(gudtチェックボックス項目Data(i), False, i)
            Next
            For i = 1 To UBound(gudtラジオボックス項目Data)
                sub選択群作成(gudtラジオボックス項目Data(i), True, i)
            Next
        End Sub

        Private Sub sub項目配置(ByVal txt As NnsTextBox.NnsTextBox, ByVal intItem As Integer, ByVal intX As Integer, ByVal intNo As Integer)
            With gudt項目Data(intItem)
                txt.Location = New Point(intX, .mintPosY)
                ' Width comes from the byte limit clamped to 10..30, at 8 px per byte plus 10. For
                ' example, 6 gives 90, 20 gives 170 and 50 gives 250.
                txt.Width = Math.Max(Math.Min(.mintNnsMaxByte, 30), 10) * 8 + 10
                ' Date items get no byte limit (0).
                txt.MaxByte = If(.mintNoteFlag = 2, 0, .mintNnsMaxByte)
                txt.TabIndex = intNo
                ' From and To Tags differ by 1, and events pass the Tag so handlers can tell the
                ' boxes apart.
                txt.Tag = 100 + intNo
                txt.TabStop = True
                txt.Visible = True
            End With
        End Sub

        '初期表示の値
        Private Sub sub初期値(ByVal intItem As Integer)
            With gudt項目Data(intItem)
                ' Free-selection items show a read-only "自由選択" in the From box. The To box is left
                ' as it is.
                If .mintFlag = enumFlag.SetumeiTxt OrElse .mintFlag = enumFlag.SetumeiTxt2 Then
                    mtxtFrom(intItem).Text = "自由選択"
                    mtxtFrom(intItem).ReadOnly = True
                ElseIf .mintNoteFlag = 2 Then
                    ' Date items start at today's date in yyyy/MM/dd form.
                    mtxtFrom(intItem).Text = Format(Now, "yyyy/MM/dd")
                    mtxtTo(intItem).Text = Format(Now, "yyyy/MM/dd")
                ElseIf intItem = enumHead.品番 Then
                    ' 品番 keeps its text values. Only From is trimmed.
                    mtxtFrom(intItem).Text = .mstrInitFrom.Trim()
                    mtxtTo(intItem).Text = .mstrInitTo
                Else
                    ' Numeric items show their Long initial values, so 0 shows as "0".
                    mtxtFrom(intItem).Text = CStr(.mlngInitFrom)
                    mtxtTo(intItem).Text = CStr(.mlngInitTo)
                End If
            End With
        End Sub

        'チェックボックス群・ラジオボックス群
        Private Sub sub選択群作成(ByVal udt As udtチェックボックス項目Data, ByVal blnRadio As Boolean, ByVal intGroup As Integer)
            If udt.mintFlag <> 1 Then Exit Sub
            Dim gbx As New GroupBox With {.Text = udt.mstrGbxNm, .Location = New Point(udt.mintLocationX, udt.mintLocationY), _
                                          .Size = New Size(udt.mintSizeWidth, udt.mintSizeHeight)}
            For k As Integer = 1 To 8
                ' Fields are found by composed name. For example, k=3 reads mblnchkNm3Flag,
                ' mstrchkNm3, mintchkNm3_X and mintchkNm3_Y.
                If CBool(fnc群の値(udt, "mblnchkNm" & k & "Flag")) Then
                    ' A per-iteration copy for the handler to capture, like intGroup.
                    Dim intBox As Integer = k
                    Dim btn As ButtonBase
                    If blnRadio Then
                        Dim rbn As New RadioButton
                        ' Only the button that became checked raises, so each radio switch gives
                        ' one event. Check boxes raise on both tick and untick.
                        AddHandler rbn.CheckedChanged, Sub() If rbn.Checked Then sub選択群変更(True, intGroup, intBox)
                        btn = rbn
                    Else
                        Dim chk As New CheckBox
                        AddHandler chk.CheckedChanged, Sub() sub選択群変更(False, intGroup, intBox)
                        btn = chk
                    End If
                    btn.Text = fnc群の値(udt, "mstrchkNm" & k)
                    ' The position is relative to the group box.
                    btn.Location = New Point(fnc群の値(udt, "mintchkNm" & k & "_X"), fnc群の値(udt, "mintchkNm" & k & "_Y"))
                    btn.AutoSize = True
                    gbx.Controls.Add(btn)
                End If
            Next
            Me.Controls.Add(gbx)
        End Sub

        Private Shared Function fnc群の値(ByVal udt As udtチェックボックス項目Data, ByVal strField As String) As Object
            Return GetType(udtチェックボックス項目Data).GetField(strField).GetValue(udt)
        End Function

        Private Sub sub選択群変更(ByVal blnRadio As Boolean, ByVal intGroup As Integer, ByVal intBox As Integer)
            ' Adding 10 separates radio groups from check groups. Check group 2 gives 2 and raises
            ' Chk2chg, radio group 3 gives 13 and raises Rbn3Chg, and any other number raises
            ' nothing.
            Select Case If(blnRadio, 10, 0) + intGroup
                Case 1
                    RaiseEvent Frmプリント範囲_Chk1Chg(intBox)
                Case 2
                    RaiseEvent Frmプリント範囲_Chk2chg(intBox)
                Case 11
                    RaiseEvent Frmプリント範囲_Rbn1Chg(intBox)
                Case 12
                    RaiseEvent Frmプリント範囲_Rbn2Chg(intBox)
                Case 13
                    RaiseEvent Frmプリント範囲_Rbn3Chg(intBox)
            End Select
        End Sub

        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            RaiseEvent Frmプリント範囲_ShownGo()
            ' The same Disp_New_Go that 中止 raises, so the first display and a reset share one
            ' handler.
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Frmプリント範囲_Got(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            ' The check runs first, so Lost handlers see the updated mblnERR_On.
            sub入力チェック()
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Hidden boxes raise nothing.
            If CType(sender, Control).Visible Then
                RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
            End If
        End Sub

        Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                ' Stops the Enter key from reaching the box. TxtIn then fires, and focus moves to
                ' the next tab stop, wrapping to the first after the last.
                e.SuppressKeyPress = True
                RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
                Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            End If
        End Sub

        ''' <summary>
        ''' Unless 中止 has just been pressed, checks the shown boxes: a date item must hold a date, a numeric item a whole number with
        ''' From not over To; free-selection items and the text item 品番 are not checked. The first
        ''' wrong item's Memo1 goes to the footer.
        ''' </summary>
        Private Sub sub入力チェック()
            If mblnChk_Cancel Then Exit Sub
            Dim strMsg As String = Nothing
            Dim lngFrom, lngTo As Long
            For i As Integer = 1 To 23
                With gudt項目Data(i)
                    If .mintFlag = 0 OrElse .mintFlag = enumFlag.SetumeiTxt OrElse .mintFlag = enumFlag.SetumeiTxt2 OrElse i = enumHead.品番 Then
                        Continue For
                    End If
                    Dim blnTo As Boolean = .mintToTxtFlag = 1
                    Dim blnOK As Boolean
                    If .mintNoteFlag = 2 Then
                        blnOK = IsDate(mtxtFrom(i).Text) AndAlso (Not blnTo OrElse IsDate(mtxtTo(i).Text))
                    Else
                        ' For example, From "10" with To "5" fails, and so does "abc". Without a
                        ' To box only From is parsed.
                        blnOK = Long.TryParse(mtxtFrom(i).Text, lngFrom) AndAlso _
                                (Not blnTo OrElse (Long.TryParse(mtxtTo(i).Text, lngTo) AndAlso lngFrom <= lngTo))
                    End If
                    ' Only the first wrong item's message is kept, though the loop still checks
                    ' every item.
                    If Not blnOK AndAlso strMsg Is Nothing Then
                        strMsg = .mstrMemo1.Trim()
                    End If
                End With
            Next
            ' When all items pass, the footer message is left as it was.
            mblnERR_On = strMsg IsNot Nothing
            If mblnERR_On Then
                CntFP.mcntFPstrMsg = strMsg
                CntFP.cntsubFP_Disp(5)
            End If
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            ' KeyPreview lets the form see keys first. F1 to F12 map to 1 to 12 and Shift adds 12,
            ' so Shift+F5 becomes 17.
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        Private Sub CntFP_FuncClick(ByVal intKey As Integer) Handles CntFP.FuncClick
            subFkey_Go(intKey)
        End Sub

        'ファンクションキー(1～12: F1～F12, 13～24: Shift+F1～F12)
        Private Sub subFkey_Go(ByVal intKey As Integer)
            ' Both keyboard keys and footer buttons pass here. A disabled key raises no Out event.
            If Not Fkey(intKey) Then Exit Sub
            Select Case intKey
                Case 3                  '中止
                    ' Set before the resets, so a Leave that follows does not report the restored
                    ' values. The resets do raise Txtchg for visible boxes.
                    mblnChk_Cancel = True
                    For i As Integer = 1 To 23
                        sub初期値(i)
                    Next
                    mblnERR_On = False
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case 13                 '担当者
                    Dim lngTanto As Long
                    ' Suggests the current code as five digits. Only 1 to 99999 is accepted, and
                    ' Cancel or bad text changes nothing.
                    If Long.TryParse(InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000")), lngTanto) _
                       AndAlso lngTanto >= 1 AndAlso lngTanto <= 99999 Then
                        glngIni担当者 = lngTanto
                        ' Header slot 8 shows the operator code.
                        CntHP.mcntHP_NAME(8) = Format(lngTanto, "00000")
                        CntHP.mcntHP_Disp()
                    End If
                Case 1
                ' Every other key checks the input first, so handlers of Out can read mblnERR_On.
                Case Else
                    sub入力チェック()
            End Select
            ' Raised for every enabled key, including 3 and 13.
            RaiseEvent Frmプリント範囲_Out(intKey)
        End Sub

        Public Sub subFkey_Function()
            ' Call after changing Fkey, or the buttons keep their old enabled state.
            CntFP.subEnabled(Fkey)
        End Sub

        Public Sub Sub店舗自由選択()
            ' The String Xml会社 is converted implicitly to the Integer parameter.
            gFrm店舗選択.sub選択(mcnnMate, gobjCommDB.Xml初期設定.Xml会社)
        End Sub

        Public Sub Sub季節自由選択()
            gFrm季節選択.sub選択(mcnnMate, gobjCommDB.Xml初期設定.Xml会社)
        End Sub

    End Class

End Namespace
