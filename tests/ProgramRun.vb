Imports System.Reflection
Imports System.Text
Imports System.Xml.Serialization
Imports Frmプリント範囲
Imports Frm集計明細
Imports Npgsql
Imports SK2514

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs SK2514 in this process as Main does, while a timer on the same thread works through steps
''' that act on its windows as a user would. Message boxes are read and answered at once.
''' </summary>
Public Class ProgramRun
    Public Shared ReadOnly IniFile As String = Path.Combine(Application.StartupPath, "INI", "初期設定.xml")
    Public Shared ReadOnly DefFile As String = Path.Combine(Application.StartupPath, "INI", "SK2514_週間店舗分析.xml")
    Public Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly FooterMessages As New List(Of String)
    Public ReadOnly Windows As New List(Of String)
    Private ReadOnly mSteps As New List(Of KeyValuePair(Of Func(Of Boolean), Action))
    Private mintNext As Integer
    Private mFailure As String
    Private mDeadline As Date
    Private mblnPosted As Boolean
    Private Shared mCurrent As ProgramRun

    Shared Sub New()
        AddHandler Application.ThreadException, Sub(s, e) mCurrent.Fail(e.Exception.ToString())
    End Sub

    ''' <summary>The shipped settings, no screen definition file unless asked to keep it.</summary>
    Public Shared Sub ResetFiles(Optional ByVal blnKeepDefinition As Boolean = False)
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        File.Copy(Path.Combine(Application.StartupPath, "shipped", "初期設定.xml"), IniFile, True)
        If Not blnKeepDefinition AndAlso File.Exists(DefFile) Then File.Delete(DefFile)
    End Sub

    ''' <summary>Changes the screen definition file, first letting the program write its default.</summary>
    Public Shared Sub EditDefinition(ByVal edit As Func(Of mFrmSK2514.XmlData, mFrmSK2514.XmlData))
        ResetFiles()
        Dim run As New ProgramRun
        run.OnForm("店舗選択", Sub(f) f.Close()).OnDialog(Sub() Key(Keys.F1)).Run()
        Dim serializer As New XmlSerializer(GetType(mFrmSK2514.XmlData))
        Dim data As mFrmSK2514.XmlData
        Using reader As New StreamReader(DefFile, Shift_JIS)
            data = CType(serializer.Deserialize(reader), mFrmSK2514.XmlData)
        End Using
        Using writer As New StreamWriter(DefFile, False, Shift_JIS)
            serializer.Serialize(writer, edit(data))
        End Using
    End Sub

    Public Function Wait(ByVal cond As Func(Of Boolean), ByVal act As Action) As ProgramRun
        mSteps.Add(New KeyValuePair(Of Func(Of Boolean), Action)(cond, act))
        Return Me
    End Function

    ''' <summary>Acts once the print-range dialog is up with no window over it.</summary>
    Public Function OnDialog(ByVal act As Action) As ProgramRun
        Return Wait(Function() TopForm() IsNot Nothing AndAlso TopForm() Is gFrmプリント範囲, act)
    End Function

    ''' <summary>Acts on the window with this caption once it is on top.</summary>
    Public Function OnForm(ByVal caption As String, ByVal act As Action(Of Form)) As ProgramRun
        Return Wait(Function() TopForm() IsNot Nothing AndAlso TopForm().Text = caption, Sub() act(TopForm()))
    End Function

    Public Shared Function TopForm() As Form
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Visible Then top = f
        Next
        Return top
    End Function

    ''' <summary>A key pressed on the print-range dialog, e.g. Keys.F8 or Keys.F1 Or Keys.Shift.</summary>
    Public Shared Sub Key(ByVal keyData As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(gFrmプリント範囲, {New KeyEventArgs(keyData)})
    End Sub

    ''' <summary>Ticks the listed codes in a store or season list and presses OK.</summary>
    Public Shared Sub Tick(ByVal list As Form, ParamArray codes() As Integer)
        Dim clb As CheckedListBox = Find(Of CheckedListBox)(list).First()
        For i As Integer = 0 To clb.Items.Count - 1
            clb.SetItemChecked(i, Array.IndexOf(codes, CInt(Split(CStr(clb.Items(i)), ":")(0))) >= 0)
        Next
        CType(list.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Types a file name into the save dialog and presses Save.</summary>
    Public Shared Sub SaveAs(ByVal dialog As Form, ByVal fileName As String)
        FileNameBox(dialog).Text = fileName
        Press(dialog, "Save")
    End Sub

    Public Shared Function FileNameBox(ByVal dialog As Form) As ComboBox
        Return Find(Of ComboBox)(dialog).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox))
    End Function

    Public Shared Sub Press(ByVal f As Form, ByVal caption As String)
        Find(Of Button)(f).First(Function(b) b.Text = caption).PerformClick()
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(Find(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>Starts the program with fresh shared objects, as a new process would, and works the steps.</summary>
    Public Sub Run()
        gobjCommDB = New clsCommDB
        gobjTenpo = New clsTenpo
        gobjBumon = New clsBumon
        gobjTanto = New clsTanto
        gobjSystm = New clsSystm
        gFrmMs_Get = New mFrmMs_Get
        gFrm集計明細 = New mFrm集計明細
        gFrmプリント範囲 = New mFrmプリント範囲
        mcnnMate = New NpgsqlConnection
        gdtbMain = New DataTable
        gdtbBumon_Sub = New DataTable
        Dim footer As Label = Find(Of Label)(gFrmプリント範囲.CntFP).First()
        AddHandler footer.TextChanged, Sub() If footer.Text <> "" Then FooterMessages.Add(footer.Text)

        mCurrent = Me
        mDeadline = Now.AddSeconds(30)
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, AddressOf Timer_Tick
            tmr.Start()
            mFrmSK2514.Main()
        End Using
        If mFailure IsNot Nothing Then Throw New Xunit.Sdk.XunitException(mFailure)
        If mintNext < mSteps.Count Then Throw New Xunit.Sdk.XunitException("The program ended before step " & mintNext)
    End Sub

    Private Sub Fail(ByVal strWhy As String)
        If mFailure Is Nothing Then mFailure = strWhy
        mDeadline = Date.MinValue
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim top As Form = TopForm()
        If top IsNot Nothing AndAlso Not Windows.Contains(top.Text) Then Windows.Add(top.Text)
        If top IsNot Nothing AndAlso top.GetType().Name = "MessageBoxForm" Then
            Messages.Add(CStr(top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(top)))
            top.Close()
        ElseIf Now > mDeadline Then
            Fail("Timed out at step " & mintNext & " with " & If(top Is Nothing, "no window", "'" & top.Text & "'") & " on top")
            If top IsNot Nothing Then top.Close() Else Application.ExitThread()
        ElseIf Not mblnPosted AndAlso mintNext < mSteps.Count AndAlso mSteps(mintNext).Key.Invoke() Then
            ' Posted, not run here: Mono fires no tick while a tick handler waits in a modal window.
            Dim act As Action = mSteps(mintNext).Value
            mintNext += 1
            mblnPosted = True
            top.BeginInvoke(New MethodInvoker(Sub()
                                                  mblnPosted = False
                                                  Try
                                                      act()
                                                  Catch ex As Exception
                                                      Fail(ex.ToString())
                                                  End Try
                                              End Sub))
        End If
    End Sub
End Class

''' <summary>The test database: the tables the tests fill are emptied first.</summary>
Public Module Db
    Public Const ConnStr As String = "Host=localhost;Port=5432;Database=sk2514;Username=sk2514;Password=sk2514"

    Public Sub Exec(ByVal strSQL As String)
        Using cnn As New NpgsqlConnection(ConnStr)
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Stores 1 本店 and 3 駅前店, departments 10 婦人 and 20 紳士, seasons 1 春 and 2 夏.</summary>
    Public Sub ResetMasters()
        Exec("TRUNCATE TENPO, BUMON, KISETU, URTZM, ZAIKZ;" &
             "INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 3, '駅前店');" &
             "INSERT INTO BUMON VALUES (1, 10, '婦人'), (1, 20, '紳士');" &
             "INSERT INTO KISETU VALUES (1, 1, '春'), (1, 2, '夏');")
    End Sub
End Module
