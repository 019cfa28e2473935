' Collects per-column expense amounts for a cost estimate and prepares the inputs for the 機器間接費
' calculation. Write_積上金額 and Get_積上金額の取得 scan the rows of frmHead._GridHead_0 and sort each row
' into one of three expense groups by the code in column 2. For each matching row,
' Write_積上金額_Detail reads the paired row of frmHead._GridHead_1 and adds its four column totals
' into m積上. Write_積上金額 then passes each group's sums to Exp_工種の計算. Sum_Exp_機器間接費Init fills the
' engineer headcount arrays and unit-price arrays used by that calculation. The public grid and
' copy routines run under On Error Resume Next, so a failing statement is skipped and Err is
' cleared before they return.
Partial Friend Class clsExp国交省等
    ''' <summary>
    ''' Arrays declared with upper bound 3 hold four entries, index 0 to 3; in the grid routines
    ''' that index is the price column nCol.
    ''' </summary>
    Private m金額(3) As TypeTotal
    Private m合算(3) As Type合算
    Private m計算(3) As Type対象
    Private m対象(3) As Type対象
    Private mnExpPer(3) As TypemnExpPer
    Private mnExpDou(3) As TypemnExpDou
    Private m補正(3) As Typem補正
    ''' <summary>
    ''' Write_積上金額_Detail adds each row's column total into these per-column sums with +=, so the
    ''' sums grow across every qualifying row it visits.
    ''' </summary>
    Private m積上(3) As Type積上
    Private mn式(3) As Typemn式
    Private mn金額訂正の方法(3) As Type金額訂正の方法

    ''' <summary>
    ''' The first index, 0 or 1, selects which half of the eight values from
    ''' DlgExpCalcKiki.GetNumGijyutusya was summed: values 0–3 go to row 0 and values 4–7 go to row
    ''' 1. The second index is the column.
    ''' </summary>
    Private mcGijyutusyaNum(1, 3) As Decimal
    Private mcGijyutusyaNumSI(1, 3) As Decimal
    ''' <summary>
    ''' Row 0 holds prices for code 8103050010 (管理係員) and row 1 holds prices for code 8103050020
    ''' (管理技術者), one price per column, filled by Sum_Exp_機器間接費Init.
    ''' </summary>
    Private mcGijyutusyaPrice(1, 3) As Decimal
    Private mcKikiAndProvTotal(3) As Decimal

    Public Sub New()
      ' Initialize runs at construction so the arrays it allocates with ReDim exist before any
      ' member indexes them.
      mDisp.Initialize()
    End Sub

#Region "積上金額の取得"
    '   機能      : 経費函数に渡す積上金額の詳細を取得する
    '   返り値    : なし
    '   機能説明  : 
    '   備考      :
    Public Sub Get_積上金額の取得()
      On Error Resume Next
      Dim bWrite(2) As Boolean    'TypemnExp_共通仮設費～TypemnExp_一般管理費ループ
      With frmHead._GridHead_0
        Array.Clear(bWrite, 0, bWrite.Length)
        ' Only non-fixed rows are visited. A row whose column 2 code falls outside the three
        ' ranges, for example 1999 or 3999, belongs to no group and is skipped.
        For nRow As Short = .Rows.Fixed To .Rows.Count - 1
          Select Case ThatsNullNum(.Item(nRow, 2))
            Case 1101 To 1998
              ' Passing nPtn 1 makes the detail routine sum the totals already in the grid without
              ' recomputing them.
              Write_積上金額_Detail(0, nRow, 1)
              bWrite(0) = True
            Case 2101 To 2998
              Write_積上金額_Detail(1, nRow, 1)
              bWrite(1) = True
            Case 3101 To 3998
              Write_積上金額_Detail(2, nRow, 1)
              bWrite(2) = True
          End Select
        Next
      End With
      If Err.Number Then Err.Clear()
    End Sub
    '   機能      : 経費函数に渡す積上金額のデータを作成する
    '   返り値    : なし
    '   機能説明  : 
    '   備考      :
    Public Sub Write_積上金額()
      On Error Resume Next
      Dim bWrite(2) As Boolean    'TypemnExp_共通仮設費～TypemnExp_一般管理費ループ
      With frmHead._GridHead_0
        Array.Clear(bWrite, 0, bWrite.Length)
        For nRow As Short = .Rows.Fixed To .Rows.Count - 1
          Select Case ThatsNullNum(.Item(nRow, 2))
            Case 1101 To 1998
              ' Passing nPtn 0 makes the detail routine recompute each column total as quantity
              ' times price, write it back into the grid, and then add it to m積上.
              Write_積上金額_Detail(0, nRow, 0)
              bWrite(0) = True
            Case 2101 To 2998
              Write_積上金額_Detail(1, nRow, 0)
              bWrite(1) = True
            Case 3101 To 3998
              Write_積上金額_Detail(2, nRow, 0)
              bWrite(2) = True
          End Select
        Next
      End With
      ' A group is passed to Exp_工種の計算 only if at least one row matched its code range. The call
      ' receives the range bounds and the four column sums for that group.
      If bWrite(0) Then
        Call Exp_工種の計算(1101, 1998, m積上(0).共通仮設費, m積上(1).共通仮設費, m積上(2).共通仮設費, m積上(3).共通仮設費, False)
      End If
      If bWrite(1) Then
        Call Exp_工種の計算(2101, 2998, m積上(0).現場管理費, m積上(1).現場管理費, m積上(2).現場管理費, m積上(3).現場管理費, False)
      End If
      If bWrite(2) Then
        Call Exp_工種の計算(3101, 3998, m積上(0).一般管理費, m積上(1).一般管理費, m積上(2).一般管理費, m積上(3).一般管理費, False)
      End If
      If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' nMode selects the m積上 field to add to: 0 is 共通仮設費, 1 is 現場管理費 and 2 is 一般管理費. nPtn is
    ''' declared ByRef but is only read.
    ''' </summary>
    Private Sub Write_積上金額_Detail(ByVal nMode As Short, ByVal nRow As Short, ByRef nPtn As Short)
      On Error Resume Next
      Dim nNum(3) As Decimal
      Dim nPri(3) As Decimal
      Dim nCol As Short
      Dim sCode As String
      With frmHead._GridHead_0
        sCode = .Item(nRow, 1)
      End With
      ' In VB, And binds tighter than Or. The row qualifies if its code is at least Code桁数.手入力
      ' characters long, or if it is exactly Code桁数.明細 characters long and starts with "99".
      If Len(sCode) >= Code桁数.手入力 Or Len(sCode) = Code桁数.明細 And Left(sCode, 2) = "99" Then
        With frmHead._GridHead_1
          For nCol = 0 To 3
            Select Case nPtn
              Case 0
                ' _GridHead_1 keeps two rows for each head row, and the one used is nRow * 2 - 1.
                ' For example, head row 1 maps to row 1 and head row 3 maps to row 5.
                nPri(nCol) = ThatsNullNum(.Item(nRow * 2 - 1, GetColHead1(genumColHead1Index.ePrice1, nCol)))
                nNum(nCol) = ThatsNullNum(RoundQuantity(ThatsNull(RoundDown(ThatsNullNum(.Item(nRow * 2 - 1, GetColHead1(genumColHead1Index.eQuant1, nCol))), gMoveWay(0)))))
                ' Int rounds toward negative infinity. For example, a quantity of 2.5 and a price
                ' of 1001 give 2502.5, which is stored as 2502.
                .Item(nRow * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, nCol)) = Int(nNum(nCol) * nPri(nCol))
            End Select
            Select Case nMode
              Case 0
                ' The total is read back from the grid cell rather than from a local variable.
                ' This lets the same line serve both nPtn modes: after recomputation in mode 0,
                ' and from the existing cell value in mode 1.
                m積上(nCol).共通仮設費 += .Item(nRow * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, nCol))
              Case 1
                m積上(nCol).現場管理費 += .Item(nRow * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, nCol))
              Case 2
                m積上(nCol).一般管理費 += .Item(nRow * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, nCol))
            End Select
          Next
        End With
      End If
      If Err.Number Then Err.Clear()
    End Sub
#End Region

#Region "経費内訳記載"
    '   機能      : 経費内訳書を【設計書に記載】する場合、経費内訳の記事を書き込む
    '   返り値    : なし
    '   機能説明  : 
    '   備考      :
    Public Sub Write_経費内訳記載()
      On Error Resume Next
      ' ExpDispRtrn runs only when the 内訳記載 display flag is set; otherwise nothing is written.
      If mDisp.内訳記載.Value Then Call ExpDispRtrn()
      If Err.Number Then Err.Clear()
    End Sub
#End Region

#Region "金額の訂正"
    ''' <summary>
    ''' Copies a subset of the correction fields for column nMit into m補正_Before; fields not listed
    ''' keep whatever m補正_Before already held. If nMit is outside 0–3, the failing statements are
    ''' skipped under On Error Resume Next, so those fields also keep their earlier values.
    ''' </summary>
    Public Sub GoExpCalc2_金額訂正の補正の一時保存(ByRef nMit As Short)
      On Error Resume Next
      With m補正_Before.共通仮設費
        .支給品 = m補正(nMit).共通仮設費.支給品
        .桁等購入 = m補正(nMit).共通仮設費.桁等購入
        .事業損失防止費 = m補正(nMit).共通仮設費.事業損失防止費
        .補正額 = m補正(nMit).共通仮設費.補正額
        .機器単体費 = m補正(nMit).共通仮設費.機器単体費
      End With
      With m補正_Before.現場管理費
        .支給品 = m補正(nMit).現場管理費.支給品
        .補正額 = m補正(nMit).現場管理費.補正額
        .機器単体費 = m補正(nMit).現場管理費.機器単体費
      End With
      With m補正_Before.一般管理費
        .補正額 = m補正(nMit).一般管理費.補正額
        .機器単体費 = m補正(nMit).一般管理費.機器単体費
      End With
      With m補正_Before.処分費
        .共仮内処分費 = m補正(nMit).処分費.共仮内処分費
        .直工内処分費 = m補正(nMit).処分費.直工内処分費
      End With
      If Err.Number Then Err.Clear()
    End Sub
#End Region

#Region "初期化"
    Public Sub Sum_Exp_機器間接費Init()
      Dim sbuf() As String
      Dim uc As classDataUsedCyvirel
      Dim nCnt As Integer
      Dim nCls As Short
      Dim sbuf2() As String
      Dim n_1 As Short
      Dim c() As Decimal

      ' This routine has no On Error handler, so an exception here propagates to the caller.
      If Not mnExp.機器間接費.機器間接費.Used Then Exit Sub
      ' Each buffer starts with one empty entry, so the emptiness test below and index 0 can be
      ' read even when no record matches.
      ReDim sbuf(0) : sbuf(0) = ""
      ReDim sbuf2(0) : sbuf2(0) = ""
      '機器間接費 人数の取得
      gclsDataExp.FindFirst(geExp, 35, -999999, -1, 0)
      Do Until gclsDataExp.NoMatch
        ' Sml encodes the target slot. A record with Sml -2000 resizes sbuf to its Result, and Sml
        ' -1999 to -1001 fill sbuf at Sml + 1999 (-1999 maps to 0, -1500 maps to 499). A record
        ' with Sml -1000 resizes sbuf2, and Sml -999 to -2 fill sbuf2 at Sml + 999. Values below
        ' -2000, and -1 and above, are ignored. An entry above index 0 needs its sizing record to
        ' have been read first.
        Select Case gclsDataExp.Sml
          Case Is < -2000
            '臨時機器
          Case -2000
            ReDim Preserve sbuf(CType(gclsDataExp.Result, Integer))
          Case Is < -1000
            sbuf(gclsDataExp.Sml + 1999) = gclsDataExp.LclStr1
          Case -1000
            ReDim Preserve sbuf2(CType(gclsDataExp.Result, Integer))
          Case Is < -1
            sbuf2(gclsDataExp.Sml + 999) = gclsDataExp.LclStr1
        End Select
        gclsDataExp.FindNext(geExp, 35, -999999, -1)
      Loop
      ' The dialog is opened only when the first entry of either list is non-empty. Otherwise the
      ' headcount arrays keep their previous contents.
      If Len(ThatsNull(sbuf(0))) + Len(ThatsNull(sbuf2(0))) > 0 Then
        Using frm As New DlgExpCalcKiki
          frm.NotReadSetting = False
          ' The dialog is shown in hidden mode and used only to turn each stored string into
          ' headcounts through GetNumGijyutusya. The loops below read eight values, c(0) to c(7),
          ' from the array that call fills.
          frm.HideMode = True
          frm.Show()
          ' ReDim without Preserve zeroes the totals before summing, so headcounts from an earlier
          ' run are not added in twice.
          ReDim mcGijyutusyaNum(1, 3)
          For nCnt = 0 To UBound(sbuf)
            Call frm.GetNumGijyutusya(sbuf(nCnt), c)
            For nCls = 0 To 3
              mcGijyutusyaNum(0, nCls) += c(nCls)
            Next
            For nCls = 0 To 3
              mcGijyutusyaNum(1, nCls) += c(nCls + 4)
            Next
          Next
          ReDim mcGijyutusyaNumSI(1, 3)
          For nCnt = 0 To UBound(sbuf2)
            Call frm.GetNumGijyutusya(sbuf2(nCnt), c)
            For nCls = 0 To 3
              mcGijyutusyaNumSI(0, nCls) += c(nCls)
            Next
            For nCls = 0 To 3
              mcGijyutusyaNumSI(1, nCls) += c(nCls + 4)
            Next
          Next
          frm.Close()
          frm.Dispose()
        End Using
      End If
      uc = New classDataUsedCyvirel
      '管理係員
      uc = gclsDataUsedCris.IsExist("8103050010")
      If Not uc Is Nothing Then
        For nCls = 0 To 3
          mcGijyutusyaPrice(0, nCls) = ThatsNullNum(uc.GetData("UsedPrice" & nCls + 1), 0)
        Next
        ' n_1 starts at 0. Bit 1 marks that a 管理係員 price was found and bit 2 marks that a 管理技術者
        ' price was found, so n_1 equals 3 only when both were found.
        n_1 = n_1 Or 1
      End If
      uc = Nothing
      '管理技術者
      uc = gclsDataUsedCris.IsExist("8103050020")
      If Not uc Is Nothing Then
        For nCls = 0 To 3
          mcGijyutusyaPrice(1, nCls) = ThatsNullNum(uc.GetData("UsedPrice" & nCls + 1), 0)
        Next
        n_1 = n_1 Or 2
      End If
      uc = Nothing
      ' The Cyvirel table is read only for a code not found above, and the bit test keeps it from
      ' overwriting a price that was found.
      If n_1 <> 3 Then
        Using tbl As DataTable = gclsDbCyvirel.DataTable("SELECT * FROM Cyvirel WHERE Code='8103050010' OR Code='8103050020'")
          If Not tbl Is Nothing AndAlso tbl.Rows.Count > 0 Then
            For nCnt = 0 To tbl.Rows.Count - 1
              Select Case tbl.Rows(nCnt).Item("Code")
                Case "8103050010"
                  If (n_1 And 1) = 0 Then
                    For nCls = 0 To 3
                      ' Column 1 takes its price from the column named by gUseCyvirelNo(0, 1). Columns
                      ' 0, 2 and 3 use gUseCyvirelNo(0, 0).
                      mcGijyutusyaPrice(0, nCls) = ThatsNullNum(tbl.Rows(nCnt).Item("Price" & gUseCyvirelNo(0, CType(IIf(nCls = 1, 1, 0), Integer))), 0)
                    Next
                  End If
                Case "8103050020"
                  If (n_1 And 2) = 0 Then
                    For nCls = 0 To 3
                      ' Same column-to-field mapping as the 管理係員 row above, stored in row 1 of the
                      ' price array.
                      mcGijyutusyaPrice(1, nCls) = ThatsNullNum(tbl.Rows(nCnt).Item("Price" & gUseCyvirelNo(0, CType(IIf(nCls = 1, 1, 0), Integer))), 0)
                    Next
                  End If
              End Select
            Next
          End If
        End Using
      End If
    End Sub
#End Region

#Region "型定義"
    ''' <summary>
    ''' Pos and Kind are Nothing until Initialize allocates four entries each, so Initialize must
    ''' run before either array is indexed.
    ''' </summary>
    Private Structure TypemDisp_Detail_切捨
      Dim Pos() As Short
      Dim Kind() As Short
      Dim Name1 As String
      Dim Name2 As String
      Public Sub Initialize()
        ReDim Pos(3)
        ReDim Kind(3)
      End Sub
    End Structure

    ''' <summary>
    ''' Initialize sets Pos to 3 in all four columns only for the 共通仮設費 and 現場管理費 truncation
    ''' entries. The 直接工事費 and 工事価格 entries keep 0.
    ''' </summary>
    Private Structure TypemDisp
      Dim 直接工事費の切捨 As TypemDisp_Detail_切捨
      Dim 共通仮設費の切捨 As TypemDisp_Detail_切捨
      Dim 現場管理費の切捨 As TypemDisp_Detail_切捨
      Dim 工事価格の切捨 As TypemDisp_Detail_切捨
      Dim ImageUp As TypemDisp_Detail
      Dim 内訳記載 As TypemDisp_Detail
      Dim 消費税表示 As TypemDisp_Detail
      Dim 消費税前値引き() As TypeDisp_Detail_値引き
      Dim 機器間接費 As TypemDisp_Detail
      Public Sub Initialize()
        直接工事費の切捨.Initialize()
        共通仮設費の切捨.Initialize()
        現場管理費の切捨.Initialize()
        工事価格の切捨.Initialize()
        ReDim 消費税前値引き(3)
        Dim i As Integer
        For i = 0 To 3
          共通仮設費の切捨.Pos(i) = 3
          現場管理費の切捨.Pos(i) = 3
        Next
      End Sub
    End Structure

    Private Enum EnumExpDou
      率変動 = 0
      率固定 = 1
      金額固定 = 2
    End Enum

    Private Enum Enum_値引き_優先
      率優先 = 0
      金額優先 = 1
    End Enum

    Private Enum Enum調整方法
      調整なし = 0
      摘要に記載 = 1
      一般管理費 = 2
    End Enum

    Private Structure TypeDisp_Detail_値引き
      Dim IsUsed As Boolean
      Dim AllowCur As Decimal
      Dim sStr As String
      Dim Per As Decimal
      Dim Total As Decimal
      Dim 優先 As Enum_値引き_優先
    End Structure

    Private Structure TypeTotal
      Dim 直接工事費 As Decimal
      Dim 共通仮設費 As Decimal
      Dim ImageUp As Decimal
      Dim 純工事費 As Decimal
      Dim 現場管理費 As Decimal
      Dim 機器間接費 As Decimal
      Dim 技術者間接費 As Decimal
      Dim 機器管理費 As Decimal
      Dim 工事原価 As Decimal
      Dim 一般管理費 As Decimal
      Dim 工事価格 As Decimal
      Dim 消費税 As Decimal
      Dim 工事費 As Decimal
    End Structure

    Private Structure TypemDisp_Detail
      Dim Value As Boolean
      Dim Name1 As String
      Dim Name2 As String
    End Structure

    Private Structure TypemnExp
      Dim 共通仮設費 As TypemnExp_共通仮設費
      Dim 現場管理費 As TypemnExp_現場管理費
      Dim 一般管理費 As TypemnExp_一般管理費
      Dim ImageUp As TypemnExp_ImageUp
      Dim 機器間接費 As TypemnExp_機器間接費
    End Structure

    Private Structure TypemnExpDou
      Dim 共通仮設費 As EnumExpDou
      Dim ImageUp As EnumExpDou
      Dim 現場管理費 As EnumExpDou
      Dim 一般管理費 As EnumExpDou
      Dim 技術者間接費 As EnumExpDou
      Dim 機器管理費 As EnumExpDou
    End Structure

    Private Structure TypemnExpPer
      Dim 共通仮設費 As TypemnExpPer_共通仮設費
      Dim 現場管理費 As TypemnExpPer_現場管理費
      Dim 一般管理費 As TypemnExpPer_一般管理費
      Dim ImageUp As TypemnExpPer_ImageUp
      Dim 機器間接費 As TypemnExpPer_機器間接費
    End Structure

    Private Structure TypemnExpPer_ImageUp
      Dim 全体率 As Decimal
      Dim 基本率 As Decimal
      Dim 工事場所区分 As Decimal
    End Structure

    Private Structure TypemnExpPer_一般管理費
      Dim 全体率 As Decimal
      Dim 基本率 As Decimal
      Dim 前払金 As Decimal
      Dim 契約保証 As Decimal
    End Structure

    Private Structure TypemnExpPer_共通仮設費
      Dim 全体率 As Decimal
      Dim 工種区分 As Decimal
      Dim 工事場所区分 As Decimal
      Dim 海上輸送 As Decimal
      Dim 維持補正 As Decimal
      Dim 大都市補正 As Decimal
    End Structure

    Private Structure TypemnExpPer_機器間接費
      Dim 技術者間接費 As Decimal
      Dim 技術者間接費SI As Decimal
      Dim 機器管理費基本 As Decimal
      Dim 機器管理費全体 As Decimal
      Dim 機器管理補正 As Decimal
    End Structure

    Private Structure TypemnExpPer_現場管理費
      Dim 全体率 As Decimal
      Dim 工種区分 As Decimal
      Dim 工事場所区分 As Decimal
      Dim 時期補正 As Decimal
      Dim 砂防補正 As Decimal
      Dim 大都市補正 As Decimal
    End Structure

    Private Structure TypemnExp_Detail
      Dim Used As Boolean
      Dim Value As Short
      Dim Name As String
    End Structure

    Private Structure TypemnExp_ImageUp
      Dim 基本率 As TypemnExp_Detail
      Dim 工事場所区分 As TypemnExp_Detail
    End Structure

    Private Structure TypemnExp_一般管理費
      Dim 基本率 As TypemnExp_Detail
      Dim 前払金 As TypemnExp_Detail
      Dim 契約保証 As TypemnExp_Detail
    End Structure

    Private Structure TypemnExp_共通仮設費
      Dim 工種区分 As TypemnExp_Detail
      Dim 工事場所区分 As TypemnExp_Detail
      Dim 海上輸送 As TypemnExp_Detail
      Dim 維持補正 As TypemnExp_Detail
      Dim 大都市補正 As TypemnExp_Detail
    End Structure

    Private Structure TypemnExp_機器間接費
      Dim 機器間接費 As TypemnExp_Detail
      Dim 技術者間接費 As TypemnExp_Detail
      Dim 機器管理費 As TypemnExp_Detail
      Dim 機器管理補正 As TypemnExp_Detail
    End Structure

    Private Structure TypemnExp_現場管理費
      Dim 工種区分 As TypemnExp_Detail
      Dim 工事場所区分 As TypemnExp_Detail
      Dim 時期補正 As TypemnExp_Detail
      Dim 砂防補正 As TypemnExp_Detail
      Dim 大都市補正 As TypemnExp_Detail
    End Structure

    Private Structure Typemn式
      Dim 共通仮設費 As Typemn式_Detail
      Dim ImageUp As Typemn式_Detail
      Dim 現場管理費 As Typemn式_Detail
      Dim 一般管理費 As Typemn式_Detail
      Dim 技術者間接費 As Typemn式_Detail
      Dim 機器管理費 As Typemn式_Detail
    End Structure

    Private Structure Typemn式_Detail
      Dim 計算式 As String
      Dim 説明 As String
    End Structure

    ''' <summary>
    ''' GoExpCalc2_金額訂正の補正の一時保存 copies only the 支給品, 桁等購入, 事業損失防止費, 補正額, 機器単体費, 共仮内処分費 and 直工内処分費
    ''' fields of this structure into the stored copy.
    ''' </summary>
    Private Structure Typem補正
      Dim 共通仮設費 As Typem補正_共通仮設費
      Dim 現場管理費 As Typem補正_現場管理費
      Dim 一般管理費 As Typem補正_一般管理費
      Dim 処分費 As Typem補正_処分費
    End Structure

    Private Structure Typem補正_一般管理費
      Dim 機器単体費 As Decimal
      Dim 土壌調査等費 As Decimal
      Dim 現場発生材 As Decimal
      Dim 補正額 As Decimal
    End Structure

    Private Structure Typem補正_共通仮設費
      Dim 支給品 As Decimal
      Dim 桁等購入 As Decimal
      Dim 事業損失防止費 As Decimal
      Dim 機器単体費 As Decimal
      Dim 工場製作原価 As Decimal
      Dim 土壌調査等費 As Decimal
      Dim 現場発生材 As Decimal
      Dim 管材費 As Decimal
      Dim 補正額 As Decimal
    End Structure

    Private Structure Typem補正_処分費
      Dim 直工内処分費 As Decimal
      Dim 共仮内処分費 As Decimal
      Dim 処分費額 As Decimal
      Dim 対象額 As Decimal
    End Structure

    Private Structure Typem補正_現場管理費
      Dim 支給品 As Decimal
      Dim 機器単体費 As Decimal
      Dim 工場製作原価 As Decimal
      Dim 土壌調査等費 As Decimal
      Dim 現場発生材 As Decimal
      Dim 管材費 As Decimal
      Dim 補正額 As Decimal
    End Structure

    Private Structure Type合算
      Dim 合算 As Boolean
      Dim 直接工事費 As Decimal
      Dim 共通仮設費 As Decimal
      Dim ImageUp As Decimal
      Dim 純工事費 As Decimal
      Dim 現場管理費 As Decimal
      Dim 機器間接費 As Decimal
      Dim 技術者間接費 As Decimal
      Dim 機器管理費 As Decimal
      Dim 工事原価 As Decimal
      Dim 一般管理費 As Decimal
      Dim 工事価格 As Decimal
    End Structure

    Private Structure Type対象
      Dim 直接工事費 As Decimal
      Dim ImageUp As Decimal
      Dim 純工事費 As Decimal
      Dim 工事原価 As Decimal
      Dim 機器単体費 As Decimal
    End Structure

    ''' <summary>
    ''' Holds one column's accumulated sums; Write_積上金額_Detail adds to 共通仮設費, 現場管理費 or 一般管理費
    ''' according to nMode 0, 1 or 2.
    ''' </summary>
    Private Structure Type積上
      Dim 共通仮設費 As Decimal
      Dim 現場管理費 As Decimal
      Dim 一般管理費 As Decimal
    End Structure

    ''' <summary>
    ''' Field1 through Field6 are six decimal values kept for each expense kind.
    ''' </summary>
    Private Structure Type経費範囲
      Dim 共通仮設費 As Type経費範囲_Detail
      Dim ImageUp As Type経費範囲_Detail
      Dim 現場管理費 As Type経費範囲_Detail
      Dim 一般管理費 As Type経費範囲_Detail
      Dim 機器管理費 As Type経費範囲_Detail
    End Structure

    Private Structure Type経費範囲_Detail
      Dim Field1 As Decimal
      Dim Field2 As Decimal
      Dim Field3 As Decimal
      Dim Field4 As Decimal
      Dim Field5 As Decimal
      Dim Field6 As Decimal
    End Structure

    Private Structure Type金額訂正の方法
      Dim Used As Boolean
      Dim 金額 As Decimal
      Dim 工事価格 As Decimal
      Dim 調整方法 As Enum調整方法
    End Structure

    Friend Enum geExpData
      eCurrent = 0
      eTemp = 1
      eEnd = 2
    End Enum
#End Region

End Class
