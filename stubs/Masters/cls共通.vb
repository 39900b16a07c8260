' Stand-in for the maker's common library cls共通: the date helper (week start) and the rounding
' helper that the program calls, and the other classes it only creates.
Namespace cls共通

    Public Class mFrmPassWord
        Inherits Form
    End Class

    Public Class mclsTAX
    End Class

    Public Class mClsＪＡＮ管理
    End Class

    Public Class mCls日付管理
        Public mint期首 As Integer
        Public mint締日 As Integer
        ''' <summary>First day of the week: 1 = Sunday … 7 = Saturday (VB's FirstDayOfWeek).</summary>
        Public mint週開始 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart週日付 As Integer

        ''' <summary>Sets mintStart週日付 (yyyyMMdd) to the first day of the week that holds mintStartDate.</summary>
        Public Sub Fnc日付範囲取得()
            Dim dtStart As Date = Date.ParseExact(CStr(mintStartDate), "yyyyMMdd", Nothing)
            Dim intBack As Integer = (Weekday(dtStart) - mint週開始 + 7) Mod 7
            mintStart週日付 = CInt(Format(dtStart.AddDays(-intBack), "yyyyMMdd"))
        End Sub
    End Class

    Public Class mcls4Out5in
        Public mdecInData As Decimal
        Public mintInType As Integer
        Public mintInKETA As Integer
        Public mdecOutData As Decimal

        ''' <summary>Rounds mdecInData half up to mintInKETA decimals (mintInType 1, the kind the program asks for).</summary>
        Public Sub sub4Out5In()
            mdecOutData = Math.Round(mdecInData, mintInKETA, MidpointRounding.AwayFromZero)
        End Sub
    End Class

End Namespace
