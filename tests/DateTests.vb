' The period rules of the date management class: week, closing month, fiscal quarter and year.
Public Class DateTests

    Private Shared Function fnc日付(ByVal int週開始 As Integer, ByVal int期首 As Integer, ByVal int締日 As Integer, ByVal intDate As Integer) As cls日付管理.mcls日付管理
        Dim obj As New cls日付管理.mcls日付管理 With {.mint週開始 = int週開始, .mint期首 = int期首, .mint締日 = int締日,
                                                     .mintStartDate = intDate, .mintEndDate = intDate}
        Assert.True(obj.Fnc日付範囲取得())
        Assert.True(obj.Fnc年月範囲取得())
        Return obj
    End Function

    <Fact>
    Public Sub Week_starts_on_the_last_week_start_day_across_a_month_end()
        ' 2024/03/01 is a Friday; weeks start on Monday.
        Dim obj = fnc日付(2, 4, 31, 20240301)
        Assert.Equal({20240226, 20240303}, {obj.mintStart週日付, obj.mintEnd週日付})
        ' On the week-start day itself the week starts that day (Sunday 2024/03/03, weeks from Sunday).
        obj = fnc日付(1, 4, 31, 20240303)
        Assert.Equal({20240303, 20240309}, {obj.mintStart週日付, obj.mintEnd週日付})
    End Sub

    <Fact>
    Public Sub Closing_day_20_names_the_closing_month_after_its_end()
        ' Jan 21 – Feb 20 is February: the fourth quarter (Jan–Mar) and the year April–March.
        Dim obj = fnc日付(1, 4, 20, 20240125)
        Assert.Equal({20240121, 20240220}, {obj.mintStart月日付, obj.mintEnd月日付})
        Assert.Equal({20231221, 20240320}, {obj.mintStart４半日付, obj.mintEnd４半日付})
        Assert.Equal({20230321, 20240320}, {obj.mintStart年日付, obj.mintEnd年日付})
        ' The closing day itself still belongs to its own month.
        obj = fnc日付(1, 4, 20, 20240120)
        Assert.Equal({20231221, 20240120}, {obj.mintStart月日付, obj.mintEnd月日付})
    End Sub

    <Fact>
    Public Sub Fiscal_year_from_April_with_month_end_closing()
        Dim obj = fnc日付(1, 4, 0, 20240515)
        Assert.Equal({20240501, 20240531}, {obj.mintStart月日付, obj.mintEnd月日付})
        Assert.Equal({20240401, 20240630}, {obj.mintStart４半日付, obj.mintEnd４半日付})
        Assert.Equal({20240401, 20250331}, {obj.mintStart年日付, obj.mintEnd年日付})
    End Sub

    <Fact>
    Public Sub Quarter_across_a_year_end()
        ' Fiscal year from November: the first quarter is November – January.
        Dim obj = fnc日付(1, 11, 31, 20250110)
        Assert.Equal({20241101, 20250131}, {obj.mintStart４半日付, obj.mintEnd４半日付})
        Assert.Equal({20241101, 20251031}, {obj.mintStart年日付, obj.mintEnd年日付})
    End Sub

    <Fact>
    Public Sub Closing_day_past_a_short_month_end_falls_on_its_last_day()
        ' 締日 30: January closes on the 30th, so the 31st belongs to February, which closes on the 28th.
        Dim obj = fnc日付(1, 4, 30, 20230131)
        Assert.Equal({20230131, 20230228}, {obj.mintStart月日付, obj.mintEnd月日付})
        ' 締日 31 in a leap February ends on the 29th.
        obj = fnc日付(1, 4, 31, 20240210)
        Assert.Equal({20240201, 20240229}, {obj.mintStart月日付, obj.mintEnd月日付})
    End Sub

End Class
