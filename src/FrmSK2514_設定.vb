Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization

''' <summary>
''' 設定 (Shift+F5): edits this program's screen definition file, one row per field of
''' mFrmSK2514.XmlData. OK writes it back; the new definitions apply from the next start.
''' </summary>
Public Class FrmSK2514_設定
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same encoding is used for reading and writing, so the file keeps its encoding after OK.
    ''' </summary>
    Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' One serializer serves both the read in New and the write in btnOK_Click.
    ''' </summary>
    Private ReadOnly serializer As New XmlSerializer(GetType(mFrmSK2514.XmlData))
    ''' <summary>
    ''' Built when the form is created, so gstrAPL_PATH and the file name must already be set.
    ''' </summary>
    Private ReadOnly mstrFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
    Private ReadOnly dgv設定 As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, _
                                                      .RowHeadersVisible = False}
    Private mXml画面定義 As mFrmSK2514.XmlData

    Public Sub New()
        Me.Text = gstrPGMID & " 設定"
        Me.ClientSize = New Size(900, 600)
        Me.StartPosition = FormStartPosition.CenterParent
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Dim btnOK As New Button With {.Text = "OK"}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        pnl.Controls.Add(btnCancel)
        pnl.Controls.Add(btnOK)
        Me.Controls.Add(dgv設定)
        Me.Controls.Add(pnl)
        Me.CancelButton = btnCancel

        dgv設定.Columns.Add("NAME", "項目")
        dgv設定.Columns.Add("VALUE", "値")
        dgv設定.Columns(0).ReadOnly = True
        dgv設定.Columns(0).Width = 160
        dgv設定.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Read in the constructor, so a missing or malformed file makes New throw.
        Using srReader As New StreamReader(mstrFile, Shift_JIS)
            mXml画面定義 = CType(serializer.Deserialize(srReader), mFrmSK2514.XmlData)
        End Using
        For Each fld As FieldInfo In GetType(mFrmSK2514.XmlData).GetFields()
            ' One row per public field, in the order GetFields returns them, with the field name
            ' in the read-only first column.
            dgv設定.Rows.Add(fld.Name, fld.GetValue(mXml画面定義))
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' A ValueType box is changed in place (an Object one would be copied on each call).
        Dim objData As ValueType = mXml画面定義
        ' Commits a cell still being edited, so its text is included in the loop below.
        dgv設定.EndEdit()
        For Each row As DataGridViewRow In dgv設定.Rows
            ' Each cell goes back as a String through the boxed copy, so this works for String
            ' fields. A field of another type makes SetValue throw.
            GetType(mFrmSK2514.XmlData).GetField(CStr(row.Cells(0).Value)).SetValue(objData, CStr(row.Cells(1).Value))
        Next
        Using srWriter As New StreamWriter(mstrFile, False, Shift_JIS)
            ' Serializes the boxed, edited copy. mXml画面定義 itself keeps the values that were read.
            serializer.Serialize(srWriter, objData)
        End Using
        ' Setting DialogResult closes the modal form, and only after the file has been written.
        ' The OK button has no DialogResult of its own.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
