Option Strict Off

' ジョブが頼る規則: 入力の制限、データベースのバージョンの範囲
Public Class RuleTests

    <Fact> Public Sub PriceAndJPerLimits()
        ' 100,000,000 itself is accepted, so the upper limit is inclusive.
        Assert.Equal("", GS_PriceError("100000000"))
        Assert.Equal("0～100,000,000の範囲で入力して下さい", GS_PriceError("100000100"))
        Assert.Equal("0～100,000,000の範囲で入力して下さい", GS_PriceError("-1"))
        Assert.Equal("数値を入力して下さい", GS_PriceError("abc"))
        ' An empty rate is accepted, and 1000 is the inclusive top of the range.
        Assert.Equal("", GS_JPerError(""))
        Assert.Equal("", GS_JPerError("1000"))
        Assert.Equal("0～1000の範囲で入力して下さい", GS_JPerError("1001"))
    End Sub

    <Fact> Public Sub TextLimitsCountShiftJisBytes()
        ' Eight full-width characters at 2 bytes each give 16.
        Assert.Equal(16S, GN_LenMbcs("あいうえおかきく"))      ' 全角は 2 バイト: ユーザーコードの上限 15 を超える
        Assert.Equal(15S, GN_LenMbcs("ABCDEFGHIJKLMNO"))
    End Sub

    <Fact> Public Sub VersionOutsideOpenChkRange_RefusesFolder()
        Start()
        CloseMain()
        ' A return of 0 means the folder is accepted, and 1 means it is refused after a message
        ' naming the file.
        Assert.Equal(0, CheckMdbVersion(AppDir & "File\Data\"))
        ' Major number 2 is outside the accepted range.
        Exec(ValMdb, "UPDATE Version SET Ver='2,0,0'")
        Assert.Equal(1, CheckMdbVersion(AppDir & "File\Data\"))
        Assert.Contains("LpVal.mdb (代価)", Messages(Messages.Count - 1))
        Exec(ValMdb, "UPDATE Version SET Ver='10,0,0'")    ' 主番号 10 は範囲の最大 1,99,99 より後
        Assert.Equal(1, CheckMdbVersion(AppDir & "File\Data\"))
    End Sub
End Class
