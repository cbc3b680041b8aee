Imports System.IO
Imports System.Xml.Serialization
Imports Npgsql

''' <summary>
''' The suite's common part: the initial settings file, the database connection, messages and the
''' CSV output that every program of the suite uses.
''' </summary>
Public Class clsCommDB
    ''' <summary>
    ''' Must be set before pfc共通開始 or psb共通終了, since mstrIniFile is built from it.
    ''' </summary>
    Public mstrPATH As String
    ''' <summary>
    ''' A blank instance until pfc共通開始 replaces it with the file's contents. All of its fields stay
    ''' Nothing before that.
    ''' </summary>
    Public Xml初期設定 As New clsXml初期設定
    ''' <summary>
    ''' Set by pfcDBOpen, and Nothing before the first call.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String
    Public mintPrintSEQ_999 As Integer

    'CSV書出し
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    ''' <summary>
    ''' 0 means a file was chosen, 1 means the dialog was cancelled, and -99 means an exception
    ''' occurred.
    ''' </summary>
    Public mintCSV_Write_Status As Integer

    Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private ReadOnly serializer As New XmlSerializer(GetType(clsXml初期設定))

    ''' <summary>
    ''' The suite's initial settings, kept in INI\初期設定.xml under the program folder.
    ''' </summary>
    Public Class clsXml初期設定
        ''' <summary>
        ''' Every value is held as String. Callers convert them, as in the form's Xml担当者 assignment
        ''' to a Long, which throws on non-numeric text.
        ''' </summary>
        Public Xml会社, Xml店舗, Xml名称, Xml端末, Xml端末名称, Xml担当者, Xml複数起動, Xmlオラクル As String
        Public XmlCSV_READ_PATH, XmlCSV_READ_PATHLast, XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH, XmlCSV_WRITE_PATHLast, XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH, XmlPDF_PATH, XmlLOG_PATH, XmlLOG As String
        Public Xml端末Level, Xml担当Level, XmlメンテMode, Xml実行チェック, XmlSuperPassWord, XmlPrintNo As String
        Public Xml検索, Xml処理店舗, Xmlプリンター, Xml週開始曜日, Xml下代表示 As String
    End Class

    Private ReadOnly Property mstrIniFile() As String
        Get
            Return mstrPATH & "\INI\初期設定.xml"
        End Get
    End Property

    '初期設定ファイルを読み込む
    Public Function pfc共通開始(ByVal owner As Object) As Boolean
        ' Any failure, such as a missing file or bad XML, returns False and leaves the previous
        ' Xml初期設定 in place.
        Try
            Using srReader As New StreamReader(mstrIniFile, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(srReader), clsXml初期設定)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '初期設定ファイルへ書き戻す
    Public Sub psb共通終了()
        ' Overwrites the whole file, since append is False. Exceptions here are not caught.
        Using srWriter As New StreamWriter(mstrIniFile, False, Shift_JIS)
            serializer.Serialize(srWriter, Xml初期設定)
        End Using
    End Sub

    Public Function pfcDBOpen() As Boolean
        Try
            ' Xmlオラクル is used as the connection string. On failure mcnnMate may still refer to the
            ' unopened connection.
            mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub pfcGetSysdate()
        Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                ' A SELECT without FROM returns exactly one row, so Read is not checked.
                rdr.Read()
                ' The strings are converted implicitly to Integer, so leading zeros are lost. For
                ' example, time "093015" becomes 93015.
                mintSYSDATE = rdr.GetString(0)
                mintSYSDATE_Time = rdr.GetString(1)
            End Using
        End Using
    End Sub

    'メッセージ取得
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        ' Only intFrom is looked up. ExecuteScalar gives the first row's MSG1, Nothing when there
        ' is no row, and DBNull when the value is null.
        Using cmd As New NpgsqlCommand("SELECT MSG1 FROM MSG WHERE CD = @cd", mcnnMate)
            cmd.Parameters.AddWithValue("cd", intFrom)
            Dim objMsg As Object = cmd.ExecuteScalar()
            If objMsg Is Nothing OrElse IsDBNull(objMsg) Then
                Return False
            End If
            mstrMsg_1 = CStr(objMsg)
            Return True
        End Using
    End Function

    'CSV書出し先の選択
    Public Sub pfcCSV_Write_Main()
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                If dlg.ShowDialog() <> DialogResult.OK Then
                    ' On cancel, mstrCSV_Write_File_Name keeps whatever it held before.
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            ' The extension check ignores case. With ".csv", "report" becomes "report.csv" while
            ' "REPORT.CSV" is left as it is.
            If Not mstrCSV_Write_File_Name.ToUpper().EndsWith(mstrCSV_Write_Filter_Chk.ToUpper()) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
            End If
            ' Remembers the chosen folder, so the next dialog opens there.
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            mintCSV_Write_Status = 0
        Catch ex As Exception
            mintCSV_Write_Status = -99
        End Try
    End Sub

    'CSV１行書出し
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
        Try
            ' Opens, writes one CRLF-ended line and closes on each call. Passing False truncates
            ' the file, so the first line should use False and the rest True.
            Using srWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                srWriter.Write(strData & vbCrLf)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
