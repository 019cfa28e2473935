Option Strict Off
Imports System.Reflection

''' <summary>
''' 仕事が頼る決まり: 計算式 (CalcFormula の演算子と関数)、SpeHistory のコードの再利用、Planttable の操作。
''' </summary>
<Collection("UI")>
Public Class RuleTests

    ''' <summary>
    ''' Formulas are postfix: operands are pushed and each operator works on those before it, so
    ''' with $PRICE 2512.5 and $ANSWER 10, 2512.5 × (100 + 10) / 100 = 2763.75 rounds to 2764;
    ''' $STAND is H3.0 and $UNIT 本, division by zero gives 0, 7 \ 2 is 3, and a negative digit count
    ''' rounds left of the point (1234.5 up at -2 is 1300).
    ''' </summary>
    <Theory>
    <InlineData("$PRICE 100 $ANSWER + * 100 / 0 ROUND", "2764")>
    <InlineData("$PRICE 2500 = $ANSWER 10 >= AND", "False")>
    <InlineData("7 2 \", "3")>
    <InlineData("7 2 %", "1")>
    <InlineData("2 3 ^ 1 -", "7")>
    <InlineData("5 0 /", "0")>
    <InlineData("$STAND $SPACE & $UNIT &", "H3.0 本")>
    <InlineData("1234.5 -2 ROUNDUP", "1300")>
    <InlineData("1234.5 -1 ROUNDDOWN", "1230")>
    <InlineData("123456 3 EFFECT", "123000")>
    <InlineData("1234.5 #,##0 FORMAT", "1,235")>
    <InlineData("$STAND H K REPLACE", "K3.0")>
    <InlineData("100 LOG", "2")>
    Public Sub CalcFormula_OperatorsAndFunctions(ByVal sFormula As String, ByVal sExpected As String)
        Dim f As New LpSpe2012b.formPackageSpe
        ' CalcFormula is private, so it is reached by reflection on a new form, which is disposed
        ' afterwards.
        Dim m As MethodInfo = GetType(LpSpe2012b.formPackageSpe).GetMethod("CalcFormula", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.Equal(sExpected, CStr(m.Invoke(f, {sFormula, "2512.5", "10", "H3.0", "本"})))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SpeHistory_SameValsExceptTheCodeEntries_ReuseTheStoredCode()
        Env.Start()
        ' A 120-character stored code: the 17-character template, row 00101, 93 nines and serial
        ' 00007 (17 + 5 + 93 + 5 = 120).
        Dim sOld As String = "9500000000000000100101" & New String("9"c, 93) & "00007"
        ' Tab-joined stored answers whose first code part is XXXXXXXXXX; the stored code is still
        ' reused, as the test expects code entries to be left out of the match.
        Dim sVals As String = Join({"003025100000XXXXXXXXXX", "003026100000丸太支柱", "003027100000二脚鳥居型 L=4.0m 割増0％",
                                    "003028100000組", "0030291000002500", ""}, vbTab)
        Env.Spe.UsedCyvirel.Rows.Clear()
        Dim db As New classHandleDatabase With {.ConnectionPath = ValMdb}
        db.Execute("INSERT INTO SpeHistory VALUES ('P1001','" & sOld & "','PACKAGE','" & sVals & "')")
        db.ConnectionDispose()
        OnShown(Of LpSpe2012b.formPackageSpe)(Sub(f) Ctl(Of Button)(f, "cmdOK").PerformClick())
        Assert.Equal(sOld, New LpSpe2012b.formPackageSpe().ShowForm(Nothing, "P1001", "95000000000000001"))
        ' Changing 2500 to 2600 in the stored answers stops them matching, so a new code is made
        ' with the next serial, 00008.
        db.Execute("UPDATE SpeHistory SET Vals=REPLACE(Vals,'2500','2600')")
        db.ConnectionDispose()
        OnShown(Of LpSpe2012b.formPackageSpe)(Sub(f) Ctl(Of Button)(f, "cmdOK").PerformClick())
        Assert.EndsWith("00008", New LpSpe2012b.formPackageSpe().ShowForm(Nothing, "P1001", "95000000000000001"))
    End Sub

    Private Function Items(ByVal sCode As String) As String
        ' Lists Code*Quantity of the value's item rows in ID order.
        Return Scalar(ValMdb, "SELECT group_concat(x) FROM (SELECT Code || '*' || Quantity AS x FROM Val950s WHERE ValCode='" & sCode & "' ORDER BY ID)")
    End Function

    <Fact>
    Public Sub Planttable_RulesInsertMultiplyDelete_OnlyWhenTheirWordsAreInTheCondition()
        Env.Start()
        ' With an empty condition no rule applies: the code is the base code plus 23 zeros and the
        ' six base items are stored.
        Dim sNone As String = Env.Spe.MakePlantValData("950100000150", "90410", "")
        Assert.Equal("950100000150" & New String("0"c, 23), sNone)
        Assert.Equal("8100000010*0.5,8100000020*1.2,0000000005*1.0,0000000003*1.0,0000000001*0.0,0000000100*0.0", Items(sNone))
        ' With 運搬割増人力 the rules fire: 8100000010 goes from 0.5 to 0.75, 8100000020 is removed,
        ' 3100000010 with 2.0 is inserted second, the code ends in 14 and the third Zappi field
        ' becomes 10.00.
        Dim sAll As String = Env.Spe.MakePlantValData("950100000150", "90410", "運搬割増人力")
        Assert.Equal("950100000150" & New String("0"c, 21) & "14", sAll)
        Assert.Equal("8100000010*0.75,3100000010*2.0,0000000005*1.0,0000000003*1.0,0000000001*0.0,0000000100*0.0", Items(sAll))
        Assert.Equal("0,0,10.00,0,0,0,0,0", Scalar(ValMdb, "SELECT Zappi FROM Val950 WHERE Code='" & sAll & "'"))
    End Sub

    <Fact>
    Public Sub Planttable_ARateRuleWithoutAnItemBeforeIt_StillMakesTheValue()
        Env.Start()
        ' 規模 2.0 には率の規則 (Code 5) だけがあり、その前に並ぶ品目が無い
        Exec(ValMdb, "INSERT INTO Val950 (Code, vName, vUnit, Zappi, vQuite) VALUES ('950100000200', '枯木撤去', '本', '0,0,0,0,0,0,0,0', 10)",
             "INSERT INTO Planttable (Kind, HC, Col, Code, Number) VALUES ('0410', 2, 0, '5', '10;;3')")
        Assert.Equal("950100000200" & New String("0"c, 23), Env.Spe.MakePlantValData("950100000200", "90410", ""))
        Assert.Empty(Messages)
    End Sub
End Class
