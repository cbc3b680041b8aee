Imports SK2514

''' <summary>The week ranges and the rounding that the weekly CSV rests on.</summary>
Public Class RuleTests

    <Fact>
    Public Sub WeekRange_FollowsTheWeekStartDayAcrossMonthAndYearEnds()
        ' With mint週開始 = 1, the range 12/01–12/31 is expected to widen back to Sunday 11/29 and
        ' forward to Saturday 2027/01/02.
        Dim obj As New cls日付管理 With {.mint週開始 = 1, .mintStartDate = 20261201, .mintEndDate = 20261231}
        obj.Fnc日付範囲取得()
        Assert.Equal({20261129, 20270102}, {obj.mintStart週日付, obj.mintEnd週日付})
    End Sub

    <Fact>
    Public Sub Rounding_Type1_RoundsHalfAwayFromZero()
        Dim obj As New cls4out5In With {.mintInType = 1, .mintInKETA = 0}
        ' Each pair holds an input and its expected output at zero digits, so -2.5 becoming -3
        ' shows rounding away from zero.
        For Each pair As Decimal() In {New Decimal() {-2.5D, -3D}, New Decimal() {1234.567D, 1235D}, New Decimal() {-0.4D, 0D}}
            obj.mdecInData = pair(0)
            obj.sub4Out5In()
            Assert.Equal(pair(1), obj.mdecOutData)
        Next
    End Sub

End Class
