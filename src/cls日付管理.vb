''' <summary>
''' 日付管理: the week range around given days (yyyyMMdd numbers).
''' </summary>
Public Class cls日付管理
    '週の開始曜日(1:日曜 ～ 7:土曜)
    Public mint週開始 As Integer
    Public mint期首 As Integer
    Public mint締日 As Integer
    Public mintStartDate As Integer
    Public mintEndDate As Integer
    Public mintStart週日付 As Integer
    Public mintEnd週日付 As Integer

    'mintStartDate の週の初日 ～ mintEndDate の週の最終日
    Public Function Fnc日付範囲取得() As Boolean
        Dim datStart As Date = Date.ParseExact(CStr(mintStartDate), "yyyyMMdd", Nothing)
        Dim datEnd As Date = Date.ParseExact(CStr(mintEndDate), "yyyyMMdd", Nothing)

        datStart = datStart.AddDays(-((Weekday(datStart) - mint週開始 + 7) Mod 7))
        datEnd = datEnd.AddDays(6 - ((Weekday(datEnd) - mint週開始 + 7) Mod 7))
        mintStart週日付 = Format(datStart, "yyyyMMdd")
        mintEnd週日付 = Format(datEnd, "yyyyMMdd")
        Return True
    End Function
End Class

''' <summary>
''' 四捨五入: type 1 rounds half away from zero to mintInKETA decimals.
''' </summary>
Public Class cls4out5In
    Public mdecInData As Decimal
    Public mintInType As Integer
    Public mintInKETA As Integer
    Public mdecOutData As Decimal

    Public Sub sub4Out5In()
        Select Case mintInType
            Case 1
                mdecOutData = Math.Round(mdecInData, mintInKETA, MidpointRounding.AwayFromZero)
        End Select
    End Sub
End Class
