Imports Npgsql

''' <summary>
''' 店舗マスタ(TENPO)
''' </summary>
Public Class clsTenpo
    ''' <summary>
    ''' Set by the caller before the check. So are the company and code below.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKAISYA As Integer
    Public mintCD As Integer
    Public mstrTENPO_Name As String

    Public Function fncTENPO_Check() As Boolean
        ' Stores the name found, or "" when there is none.
        mstrTENPO_Name = fncName_Get(mcnnMate, "SELECT NAME FROM TENPO WHERE KAISYA = @kaisya AND CD = @cd", mintKAISYA, mintCD)
        ' A row whose name is empty counts as not found.
        Return mstrTENPO_Name <> ""
    End Function

    ''' <summary>
    ''' Name of one master row by company and code; "" when there is none.
    ''' </summary>
    Friend Shared Function fncName_Get(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal intKaisya As Integer, ByVal intCd As Integer) As String
        ' The SQL text must use exactly the parameter names @kaisya and @cd.
        Using cmd As New NpgsqlCommand(strSQL, cnn)
            cmd.Parameters.AddWithValue("kaisya", intKaisya)
            cmd.Parameters.AddWithValue("cd", intCd)
            Dim objName As Object = cmd.ExecuteScalar()
            If objName Is Nothing OrElse IsDBNull(objName) Then
                Return ""
            End If
            Return CStr(objName)
        End Using
    End Function
End Class

''' <summary>
''' 部門マスタ(BUMON)
''' </summary>
Public Class clsBumon
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKaisya As Integer
    Public mintCd As Integer
    Public mstrBumon_Name As String

    Public Function fncBumon_Check() As Boolean
        ' Reuses the store class's lookup helper with the department table.
        mstrBumon_Name = clsTenpo.fncName_Get(mcnnMate, "SELECT NAME FROM BUMON WHERE KAISYA = @kaisya AND CD = @cd", mintKaisya, mintCd)
        Return mstrBumon_Name <> ""
    End Function

    ''' <summary>
    ''' Every department (B) with every store (A) of the company, the given WHERE fragments appended.
    ''' </summary>
    Public Function FncBUMON_DT_Get_Print(ByVal dtbData As DataTable, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean, _
                                          ByVal strWhereTenpo As String, ByVal strWhereBumon As String) As Boolean
        ' The comma join pairs every department with every store of the company. For example, 3
        ' departments and 2 stores give 6 rows, ordered by department and then store. The
        ' fragments are appended as they are and may refer to aliases A and B.
        Dim strSQL As String = "SELECT B.CD AS BUMON, A.CD AS TENPO FROM BUMON B, TENPO A" & _
                               " WHERE B.KAISYA = @kaisya AND A.KAISYA = @kaisya" & strWhereTenpo & strWhereBumon & _
                               " ORDER BY B.CD, A.CD"
        Try
            Using cmd As New NpgsqlCommand(strSQL, mcnnMate)
                cmd.Parameters.AddWithValue("kaisya", mintKaisya)
                Using adp As New NpgsqlDataAdapter(cmd)
                    ' Fill adds rows to whatever dtbData already holds.
                    adp.Fill(dtbData)
                End Using
            End Using
            Return True
        Catch ex As NpgsqlException
            Return False
        End Try
    End Function
End Class

''' <summary>
''' 担当者マスタ: this program only hands it the connection.
''' </summary>
Public Class clsTanto
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
End Class

''' <summary>
''' マスタ検索画面: this program only hands it the connection.
''' </summary>
Public Class mFrmMs_Get
    Public mcnnMate As NpgsqlConnection
End Class

''' <summary>
''' システムマスタ(SYSTM): the period start and closing day of a company.
''' </summary>
Public Class clsSystm
    Public mcnnMate As NpgsqlConnection
    ''' <summary>
    ''' A single element holds the one company looked up.
    ''' </summary>
    Public mudtSYSTM(0) As udtSYSTM

    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public Sub subシステム_Clear_All()
        ' Clears every field, including mintKAISYA. Set the company after clearing and before
        ' fncシステム_get.
        mudtSYSTM(0) = New udtSYSTM
    End Sub

    Public Function fncシステム_get() As Boolean
        Using cmd As New NpgsqlCommand("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @kaisya", mcnnMate)
            cmd.Parameters.AddWithValue("kaisya", mudtSYSTM(0).mintKAISYA)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                ' With no row, False is returned and the old values stay. Only the first row is
                ' read.
                If Not rdr.Read() Then
                    Return False
                End If
                ' GetInt32 throws if either column is null.
                mudtSYSTM(0).mintHAJIME = rdr.GetInt32(0)
                mudtSYSTM(0).mintSIME = rdr.GetInt32(1)
            End Using
        End Using
        Return True
    End Function
End Class
