' ComponentOne C1FlexGrid (C1.Win.C1FlexGrid.C1FlexGrid) の代わり (stand-in)。本物は商用で手に入らないため、
' 各パートが呼ぶメンバーだけを持つ、WinForms の Control から派生した動くグリッド。
' セルの値・スタイル・チェック・画像を持ち、固定行・列を見出しとして自分で描き、TextBox / ComboBox で編集する。
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private mRows As RowCollection
        Private mCols As ColumnCollection
        Private mStyles As CellStyleCollection
        Private mMerged As CellRangeCollection
        Private mTree As GridTree

        ' カーソル (Row, Col) と選択の端 (RowSel, ColSel)、スクロール位置
        Private mRow As Integer = -1
        Private mCol As Integer = -1
        Private mRowSel As Integer = -1
        Private mColSel As Integer = -1
        Private mTopRow As Integer
        Private mLeftCol As Integer
        Private mUpdate As Integer
        Private mScrollDirty As Boolean = True
        Private mInit As Boolean

        ' 行の表示 (Visible で、畳んだ節の下でない) と、ツリーの字下げの段
        Private mShown() As Boolean
        Private mIndent() As Integer

        Private WithEvents mVScroll As New VScrollBar
        Private WithEvents mHScroll As New HScrollBar
        Private mMouse As New Point(-1, -1)
        Private mResizeCol As Integer = -1
        Private mResizeX As Integer

        ' 編集
        Private WithEvents mTextEditor As TextBox
        Private WithEvents mComboEditor As ComboBox
        Private WithEvents mCellButton As Button
        Private mEditor As Control
        Private mEditRow As Integer = -1
        Private mEditCol As Integer = -1
        Private mCommitting As Boolean

        ' 設定
        Private mAllowMerging As AllowMergingEnum = AllowMergingEnum.None
        Private mAllowMergingFixed As AllowMergingEnum = AllowMergingEnum.None
        Private mBorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.Fixed3D
        Private mComboList As String = ""
        Private mExtendLastCol As Boolean
        Private mFocusRect As FocusRectEnum = FocusRectEnum.Light
        Private mHighLight As HighLightEnum = HighLightEnum.Always
        Private mScrollBars As ScrollBars = ScrollBars.Both
        Private mSelectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private mDropMode As DropModeEnum = DropModeEnum.None
        Private mColumnInfo As String = ""
        Private mStyleInfo As String = ""
        Private mSortCol As Integer = -1
        Private mSortOrder As SortFlags = SortFlags.None

        Public Event BeforeEdit As RowColEventHandler
        Public Event StartEdit As RowColEventHandler
        Public Event ValidateEdit As ValidateEditEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event BeforeRowColChange As RangeEventHandler
        Public Event AfterRowColChange As RangeEventHandler
        Public Event RowColChange As EventHandler
        Public Event BeforeSort(ByVal sender As Object, ByVal e As SortColEventArgs)
        Public Event AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs)
        Public Event CellButtonClick As RowColEventHandler
        Public Event ComboCloseUp As RowColEventHandler

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable Or ControlStyles.ResizeRedraw, True)
            MyBase.BackColor = SystemColors.Window
            mStyles = New CellStyleCollection(Me)
            mMerged = New CellRangeCollection(Me)
            mTree = New GridTree(Me)
            mRows = New RowCollection(Me)
            mCols = New ColumnCollection(Me)
            mRows.Fixed = 1
            mCols.Fixed = 1
            mRows.Count = 50
            mCols.Count = 10
            mVScroll.Visible = False
            mHScroll.Visible = False
            mVScroll.Cursor = Cursors.Default
            mHScroll.Cursor = Cursors.Default
            Controls.Add(mVScroll)
            Controls.Add(mHScroll)
        End Sub

#Region "設定のプロパティ"

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return mRows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return mCols
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return mStyles
            End Get
        End Property

        Public ReadOnly Property MergedRanges() As CellRangeCollection
            Get
                Return mMerged
            End Get
        End Property

        Public ReadOnly Property Tree() As GridTree
            Get
                Return mTree
            End Get
        End Property

        Public Property AllowEditing As Boolean = True

        Public Property AllowMerging() As AllowMergingEnum
            Get
                Return mAllowMerging
            End Get
            Set(ByVal value As AllowMergingEnum)
                mAllowMerging = value
                Invalidate()
            End Set
        End Property

        ''' <summary>固定セルの結合の仕方。None のときは AllowMerging に従う。</summary>
        Public Property AllowMergingFixed() As AllowMergingEnum
            Get
                Return mAllowMergingFixed
            End Get
            Set(ByVal value As AllowMergingEnum)
                mAllowMergingFixed = value
                Invalidate()
            End Set
        End Property

        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns

        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn

        ''' <summary>
        ''' Only stored: no mouse code here reads it, so users cannot drag columns or rows to move
        ''' them, which the library allows when this is set.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum = AllowDraggingEnum.None

        Public Property DropMode() As DropModeEnum
            Get
                Return mDropMode
            End Get
            Set(ByVal value As DropModeEnum)
                mDropMode = value
                AllowDrop = (value <> DropModeEnum.None)
            End Set
        End Property

        ''' <summary>
        ''' Only stored: nothing here reads it. In the library it sizes columns to their content
        ''' when data is loaded from a data source.
        ''' </summary>
        Public Property AutoResize As Boolean

        Public Shadows Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                mBorderStyle = value
                LayoutChanged()
            End Set
        End Property

        ''' <summary>グリッド全体の ComboList ("..." はセルのボタン)。列の ComboList が優先する。</summary>
        Public Property ComboList() As String
            Get
                Return mComboList
            End Get
            Set(ByVal value As String)
                mComboList = If(value, "")
            End Set
        End Property

        Public Property ExtendLastCol() As Boolean
            Get
                Return mExtendLastCol
            End Get
            Set(ByVal value As Boolean)
                mExtendLastCol = value
                LayoutChanged()
            End Set
        End Property

        Public Property FocusRect() As FocusRectEnum
            Get
                Return mFocusRect
            End Get
            Set(ByVal value As FocusRectEnum)
                mFocusRect = value
                Invalidate()
            End Set
        End Property

        Public Property HighLight() As HighLightEnum
            Get
                Return mHighLight
            End Get
            Set(ByVal value As HighLightEnum)
                mHighLight = value
                Invalidate()
            End Set
        End Property

        Public Property KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown

        Public Property ScrollBars() As ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                mScrollBars = value
                LayoutChanged()
            End Set
        End Property

        Public Property SelectionMode() As SelectionModeEnum
            Get
                Return mSelectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                mSelectionMode = value
                Invalidate()
            End Set
        End Property

        Public Property ShowButtons As ShowButtonsEnum = ShowButtonsEnum.WhenEditing

        ''' <summary>デザイナーの列の設定。先頭の「列数,固定列数」だけを使う。</summary>
        Public Property ColumnInfo() As String
            Get
                Return mColumnInfo
            End Get
            Set(ByVal value As String)
                mColumnInfo = If(value, "")
                Dim parts() As String = mColumnInfo.Split(","c)
                Dim n As Integer
                If parts.Length >= 2 AndAlso Integer.TryParse(parts(0), n) Then
                    mCols.Count = n
                    If Integer.TryParse(parts(1), n) Then mCols.Fixed = n
                End If
            End Set
        End Property

        ''' <summary>デザイナーのスタイルの設定。受け取るだけ (コードが設定し直す)。</summary>
        Public Property StyleInfo() As String
            Get
                Return mStyleInfo
            End Get
            Set(ByVal value As String)
                mStyleInfo = If(value, "")
            End Set
        End Property

#End Region

#Region "セルの値"

        Private Function CellOf(ByVal row As Integer, ByVal col As Integer, ByVal create As Boolean) As CellData
            Return mRows(row).GetCell(mCols(col), create)
        End Function

        Private Function ColIndex(ByVal colName As String) As Integer
            Dim c As Integer = mCols.IndexOf(colName)
            If c < 0 Then Throw New ArgumentException("列 '" & colName & "' がありません。")
            Return c
        End Function

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return GetData(row, colName)
            End Get
            Set(ByVal value As Object)
                SetData(row, colName, value)
            End Set
        End Property

        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            Return CellOf(row, col, False)?.Value
        End Function

        Public Function GetData(ByVal row As Integer, ByVal colName As String) As Object
            Return GetData(row, ColIndex(colName))
        End Function

        ''' <summary>値を入れる。列に DataType があればその型に変えて入れる (変えられない値はそのまま)。</summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            Dim cd As CellData = CellOf(row, col, True)
            Dim v As Object = value
            If Not TryCoerce(value, mCols(col).DataType, v) Then v = value
            cd.Value = v
            Invalidate()
            Return True
        End Function

        Public Function SetData(ByVal row As Integer, ByVal colName As String, ByVal value As Object) As Boolean
            Return SetData(row, ColIndex(colName), value)
        End Function

        Private Shared Function TryCoerce(ByVal value As Object, ByVal t As Type, ByRef result As Object) As Boolean
            result = value
            If t Is Nothing OrElse value Is Nothing OrElse TypeOf value Is DBNull Then Return True
            If t.IsInstanceOfType(value) Then Return True
            Try
                If TypeOf value Is String AndAlso CStr(value).Trim() = "" AndAlso t IsNot GetType(String) Then
                    result = Nothing
                ElseIf t Is GetType(Boolean) Then
                    result = CBool(value)
                Else
                    result = Convert.ChangeType(value, t)
                End If
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>画面に出る文字列 (列・スタイルの Format を当てる)。</summary>
        Friend Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Dim fmt As String = mCols(col).Format
            If fmt = "" Then
                Dim cs As CellStyle = GetCellStyle(row, col)
                If cs IsNot Nothing Then fmt = cs.Format
            End If
            If fmt <> "" AndAlso (IsNumeric(v) AndAlso Not TypeOf v Is String OrElse TypeOf v Is Date) Then
                Return Microsoft.VisualBasic.Format(v, fmt)
            End If
            Return CStr(v)
        End Function

        ''' <summary>行を足す。text はタブ区切りで、先頭の列から順に入る。</summary>
        Public Function AddItem(ByVal text As String) As Global.C1.Win.C1FlexGrid.Row
            Return AddItem(text, mRows.Count)
        End Function

        Public Function AddItem(ByVal text As String, ByVal index As Integer) As Global.C1.Win.C1FlexGrid.Row
            Dim r As Global.C1.Win.C1FlexGrid.Row = mRows.Insert(index)
            If text IsNot Nothing Then
                Dim parts() As String = text.Split(ControlChars.Tab)
                For c As Integer = 0 To Math.Min(parts.Length, mCols.Count) - 1
                    SetData(r.Index, c, parts(c))
                Next
            End If
            Return r
        End Function

        Public Sub RemoveItem(ByVal index As Integer)
            mRows.Remove(index)
        End Sub

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function

        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        ''' <summary>いま選ばれている範囲。</summary>
        Private ReadOnly Property Selection() As CellRange
            Get
                Return New CellRange(Me, mRow, mCol, mRowSel, mColSel)
            End Get
        End Property

        ''' <summary>選ばれている範囲の文字列 (列はタブ、行は CR 区切り)。</summary>
        Public ReadOnly Property Clip() As String
            Get
                ' Read-only here. The library also lets Clip be set, which pastes tab- and
                ' CR-separated text into the selection.
                If mRow < 0 OrElse mCol < 0 Then Return ""
                Return Selection.Clip
            End Get
        End Property

        Public Function GetUserData(ByVal row As Integer, ByVal col As Integer) As Object
            Return CellOf(row, col, False)?.UserData
        End Function

        Public Sub SetUserData(ByVal row As Integer, ByVal col As Integer, ByVal data As Object)
            CellOf(row, col, True).UserData = data
        End Sub

        Public Function GetCellStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            Return CellOf(row, col, False)?.Style
        End Function

        Friend Sub SetCellStyle(ByVal row As Integer, ByVal col As Integer, ByVal style As CellStyle)
            CellOf(row, col, True).Style = style
            Invalidate()
        End Sub

        Public Function GetCellCheck(ByVal row As Integer, ByVal col As Integer) As CheckEnum
            Return If(CellOf(row, col, False)?.Check, CheckEnum.None)
        End Function

        Friend Sub SetCellCheck(ByVal row As Integer, ByVal col As Integer, ByVal check As CheckEnum)
            CellOf(row, col, True).Check = check
            Invalidate()
        End Sub

        Private Function GetCellImage(ByVal row As Integer, ByVal col As Integer) As Image
            Return CellOf(row, col, False)?.Image
        End Function

        Public Sub SetCellImage(ByVal row As Integer, ByVal col As Integer, ByVal img As Image)
            CellOf(row, col, True).Image = img
            Invalidate()
        End Sub

        ''' <summary>セルが画面でどう見えるか: 固定/通常の基本スタイルに、列・行・セルのスタイルを重ねる。</summary>
        Friend Function GetDisplayStyle(ByVal row As Integer, ByVal col As Integer) As CellStyle
            Dim isFixed As Boolean = row < mRows.Fixed OrElse col < mCols.Fixed
            Dim baseStyle As CellStyle = mStyles.Normal
            If isFixed Then
                baseStyle = mStyles.Fixed
            ElseIf mStyles.Alternate.HasBackColor AndAlso ((row - mRows.Fixed) Mod 2) = 1 Then
                baseStyle = mStyles.Alternate
            ElseIf col < mCols.Fixed + mCols.Frozen AndAlso mStyles.Frozen.HasBackColor Then
                baseStyle = mStyles.Frozen
            End If
            ' 表示用の写しなので、グリッドを持たせない (設定しても再描画を呼ばない)
            Dim cs As New CellStyle(Nothing, "", baseStyle)
            Dim rc As Global.C1.Win.C1FlexGrid.Column = mCols(col)
            Dim rr As Global.C1.Win.C1FlexGrid.Row = mRows(row)
            If rc.GetAlign(isFixed).HasValue Then cs.TextAlign = rc.GetAlign(isFixed).Value
            If rc.HasImageAlign Then cs.ImageAlign = rc.ImageAlign
            If rr.GetAlign(False).HasValue AndAlso Not isFixed Then cs.TextAlign = rr.GetAlign(False).Value
            cs.MergeWith(GetCellStyle(row, col))
            Return cs
        End Function

#End Region

#Region "カーソルと選択"

        ''' <summary>カーソルの行。コードから変えても BeforeRowColChange / AfterRowColChange / RowColChange が起きる。</summary>
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                CheckIndex(value, mRows.Count, "Row")
                MoveCursor(value, mCol, value, mCol, False)
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                CheckIndex(value, mCols.Count, "Col")
                MoveCursor(mRow, value, mRow, value, False)
            End Set
        End Property



        Private Shared Sub CheckIndex(ByVal value As Integer, ByVal count As Integer, ByVal name As String)
            If value < -1 OrElse value >= count Then Throw New ArgumentOutOfRangeException(name, value, "範囲外の " & name & " です。")
        End Sub

        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            [Select](row, col, row, col, True)
        End Sub


        Public Overloads Sub [Select](ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            [Select](row1, col1, row2, col2, True)
        End Sub

        Private Overloads Sub [Select](ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer, ByVal show As Boolean)
            CheckIndex(row1, mRows.Count, "row1") : CheckIndex(row2, mRows.Count, "row2")
            CheckIndex(col1, mCols.Count, "col1") : CheckIndex(col2, mCols.Count, "col2")
            MoveCursor(row1, col1, row2, col2, show)
        End Sub


        ''' <summary>カーソルを動かす。前に BeforeRowColChange (取り消せる)、後に AfterRowColChange と RowColChange。</summary>
        Private Function MoveCursor(ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer, ByVal show As Boolean) As Boolean
            If row = mRow AndAlso col = mCol Then
                mRowSel = rowSel : mColSel = colSel
                If show AndAlso row >= 0 AndAlso col >= 0 Then ShowCell(row, col)
                Invalidate()
                Return True
            End If
            If mEditor IsNot Nothing AndAlso Not FinishEditing() Then Return False
            Dim oldRange As CellRange = Selection
            Dim newRange As New CellRange(Me, row, col, rowSel, colSel)
            Dim e As New RangeEventArgs(oldRange, newRange)
            RaiseEvent BeforeRowColChange(Me, e)
            If e.Cancel Then Return False
            mRow = row : mCol = col : mRowSel = rowSel : mColSel = colSel
            If mSelectionMode = SelectionModeEnum.ListBox AndAlso row >= mRows.Fixed Then
                For Each r As Global.C1.Win.C1FlexGrid.Row In mRows.mList
                    r.mSelected = False
                Next
                mRows(row).mSelected = True
            End If
            If show AndAlso row >= 0 AndAlso col >= 0 Then ShowCell(row, col)
            Invalidate()
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs(oldRange, newRange))
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            Return True
        End Function

        Private Function IsSelected(ByVal row As Integer, ByVal col As Integer) As Boolean
            If row < mRows.Fixed OrElse col < mCols.Fixed Then Return False
            If mHighLight = HighLightEnum.Never Then Return False
            If mHighLight = HighLightEnum.WithFocus AndAlso Not ContainsFocus Then Return False
            If mEditor IsNot Nothing AndAlso row = mEditRow AndAlso col = mEditCol Then Return False
            Select Case mSelectionMode
                Case SelectionModeEnum.ListBox
                    Return mRows(row).mSelected
                Case SelectionModeEnum.Row, SelectionModeEnum.RowRange
                    Return mRow >= 0 AndAlso row >= Math.Min(mRow, mRowSel) AndAlso row <= Math.Max(mRow, mRowSel)
                Case SelectionModeEnum.Column, SelectionModeEnum.ColumnRange
                    Return mCol >= 0 AndAlso col >= Math.Min(mCol, mColSel) AndAlso col <= Math.Max(mCol, mColSel)
                Case Else
                    If mRow < 0 OrElse mCol < 0 Then Return False
                    If row = mRow AndAlso col = mCol Then Return False
                    Return Selection.Contains(row, col)
            End Select
        End Function

        ''' <summary>マウスのある行 (無ければ -1)。</summary>
        Public ReadOnly Property MouseRow() As Integer
            Get
                Return HitTestRow(mMouse.Y)
            End Get
        End Property

        Public ReadOnly Property MouseCol() As Integer
            Get
                Return HitTestCol(mMouse.X)
            End Get
        End Property

#End Region

#Region "並べ替えと検索"

        ''' <summary>固定行の下の行を、col の値で並べる (同じ値の行は元の順)。</summary>
        Public Sub Sort(ByVal order As SortFlags, ByVal col As Integer)
            If order = SortFlags.None OrElse mRows.Count <= mRows.Fixed Then Return
            FinishEditing(True)
            Dim desc As Boolean = (order And SortFlags.Descending) <> 0
            Dim ignoreCase As Boolean = (order And SortFlags.IgnoreCase) <> 0
            Dim sc As Global.C1.Win.C1FlexGrid.Column = mCols(col)
            Dim data As List(Of Global.C1.Win.C1FlexGrid.Row) = mRows.mList.GetRange(mRows.Fixed, mRows.Count - mRows.Fixed)
            Dim keyed = data.Select(Function(r, i) New KeyValuePair(Of Integer, Global.C1.Win.C1FlexGrid.Row)(i, r)).ToList()
            keyed.Sort(Function(a, b)
                           Dim x As Integer = CompareValues(a.Value.GetCell(sc, False), b.Value.GetCell(sc, False), ignoreCase)
                           If x <> 0 Then Return If(desc, -x, x)
                           Return a.Key.CompareTo(b.Key)
                       End Function)
            For i As Integer = 0 To keyed.Count - 1
                mRows.mList(mRows.Fixed + i) = keyed(i).Value
            Next
            mRows.Renumber()
        End Sub

        Private Shared Function CompareValues(ByVal a As CellData, ByVal b As CellData, ByVal ignoreCase As Boolean) As Integer
            Dim va As Object = a?.Value
            Dim vb As Object = b?.Value
            If va Is Nothing OrElse TypeOf va Is DBNull OrElse CStr(va) = "" Then va = Nothing
            If vb Is Nothing OrElse TypeOf vb Is DBNull OrElse CStr(vb) = "" Then vb = Nothing
            If va Is Nothing AndAlso vb Is Nothing Then Return 0
            If va Is Nothing Then Return -1
            If vb Is Nothing Then Return 1
            If IsNumeric(va) AndAlso IsNumeric(vb) Then Return CDec(va).CompareTo(CDec(vb))
            Return String.Compare(CStr(va), CStr(vb), ignoreCase)
        End Function

        ''' <summary>col の文字列が text に合う最初の行 (rowStart から、wrap なら先頭に戻って)。無ければ -1。</summary>
        Public Function FindRow(ByVal text As String, ByVal rowStart As Integer, ByVal col As Integer, ByVal caseSensitive As Boolean, ByVal fullMatch As Boolean, Optional ByVal wrap As Boolean = False) As Integer
            Dim cmp As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim n As Integer = mRows.Count
            If rowStart < 0 Then rowStart = 0
            For k As Integer = 0 To n - 1
                Dim r As Integer = rowStart + k
                If r >= n Then
                    If Not wrap Then Exit For
                    r -= n
                    If r >= rowStart Then Exit For
                End If
                Dim v As Object = GetData(r, col)
                Dim s As String = If(v Is Nothing OrElse TypeOf v Is DBNull, "", CStr(v))
                If fullMatch Then
                    If String.Equals(s, text, cmp) Then Return r
                ElseIf s.StartsWith(text, cmp) Then
                    Return r
                End If
            Next
            Return -1
        End Function

        Public Function FindRow(ByVal value As Object, ByVal rowStart As Integer, ByVal col As Integer, ByVal wrap As Boolean) As Integer
            Dim text As String = If(value Is Nothing, "", CStr(value))
            Return FindRow(text, rowStart, col, True, True, wrap)
        End Function

#End Region

#Region "スクロールと配置"

        Public Sub BeginUpdate()
            mUpdate += 1
            SuspendLayout()
        End Sub

        Public Sub EndUpdate()
            If mUpdate > 0 Then mUpdate -= 1
            ResumeLayout(False)
            If mUpdate = 0 Then LayoutChanged()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInit = False
            LayoutChanged()
        End Sub

        ''' <summary>行・列の数が変わった: カーソルとスクロール位置を範囲に収める (イベントは起こさない)。</summary>
        Friend Sub CountChanged()
            If mRows Is Nothing OrElse mCols Is Nothing Then Return
            If mRow >= mRows.Count Then mRow = If(mRows.Count > mRows.Fixed, mRows.Count - 1, -1)
            If mCol >= mCols.Count Then mCol = If(mCols.Count > mCols.Fixed, mCols.Count - 1, -1)
            If mRow < 0 AndAlso mRows.Count > mRows.Fixed Then mRow = mRows.Fixed
            If mCol < 0 AndAlso mCols.Count > mCols.Fixed Then mCol = mCols.Fixed
            mRowSel = If(mRowSel >= mRows.Count OrElse mRowSel < 0, mRow, mRowSel)
            mColSel = If(mColSel >= mCols.Count OrElse mColSel < 0, mCol, mColSel)
            LayoutChanged()
        End Sub

        ''' <summary>行・列の大きさや表示が変わった: スクロールバーは次に使うときに合わせ直す。</summary>
        Friend Sub LayoutChanged()
            mShown = Nothing
            mScrollDirty = True
            Invalidate()
        End Sub

        Private Sub EnsureLayout()
            If mScrollDirty AndAlso mUpdate = 0 AndAlso Not mInit AndAlso mRows IsNot Nothing AndAlso mCols IsNot Nothing Then
                mScrollDirty = False
                UpdateScrollBars()
            End If
        End Sub

        Private Sub EnsureShown()
            If mShown IsNot Nothing AndAlso mShown.Length = mRows.Count Then Return
            Dim n As Integer = mRows.Count
            ReDim mShown(n - 1)
            ReDim mIndent(n - 1)
            Dim stack As New List(Of Global.C1.Win.C1FlexGrid.Row)
            For r As Integer = 0 To n - 1
                Dim rr As Global.C1.Win.C1FlexGrid.Row = mRows(r)
                If r < mRows.Fixed Then
                    mShown(r) = rr.Visible
                    Continue For
                End If
                If rr.IsNode Then
                    While stack.Count > 0 AndAlso stack(stack.Count - 1).NodeLevel >= rr.NodeLevel
                        stack.RemoveAt(stack.Count - 1)
                    End While
                    mIndent(r) = rr.NodeLevel
                Else
                    mIndent(r) = If(stack.Count > 0, stack(stack.Count - 1).NodeLevel + 1, 0)
                End If
                Dim hidden As Boolean = stack.Exists(Function(x) x.NodeCollapsed)
                mShown(r) = rr.Visible AndAlso Not hidden
                If rr.IsNode Then stack.Add(rr)
            Next
        End Sub

        ''' <summary>行が画面に出るか (Visible で、畳んだ節の下でない)。</summary>
        Friend Function IsRowShown(ByVal r As Integer) As Boolean
            EnsureShown()
            Return mShown(r)
        End Function

        Private Function NodeHasChildren(ByVal r As Integer) As Boolean
            If r + 1 >= mRows.Count Then Return False
            Dim nx As Global.C1.Win.C1FlexGrid.Row = mRows(r + 1)
            Return Not nx.IsNode OrElse nx.NodeLevel > mRows(r).NodeLevel
        End Function

        Private ReadOnly Property BorderWidth() As Integer
            Get
                Select Case mBorderStyle
                    Case Util.BaseControls.BorderStyleEnum.None : Return 0
                    Case Util.BaseControls.BorderStyleEnum.Fixed3D : Return 2
                    Case Else : Return 1
                End Select
            End Get
        End Property

        ''' <summary>セルを描く範囲 (枠とスクロールバーを除く)。</summary>
        Private ReadOnly Property CellArea() As Rectangle
            Get
                Dim b As Integer = BorderWidth
                Dim w As Integer = ClientSize.Width - 2 * b - If(mVScroll.Visible, mVScroll.Width, 0)
                Dim h As Integer = ClientSize.Height - 2 * b - If(mHScroll.Visible, mHScroll.Height, 0)
                Return New Rectangle(b, b, Math.Max(0, w), Math.Max(0, h))
            End Get
        End Property

        Private Function RowHeight(ByVal r As Integer) As Integer
            Return mRows(r).HeightDisplay
        End Function

        Private Function ColWidth(ByVal c As Integer) As Integer
            Return mCols(c).WidthDisplay
        End Function

        Private ReadOnly Property FirstScrollRow() As Integer
            Get
                Return Math.Min(mRows.Count, mRows.Fixed + mRows.Frozen)
            End Get
        End Property

        Private ReadOnly Property FirstScrollCol() As Integer
            Get
                Return Math.Min(mCols.Count, mCols.Fixed + mCols.Frozen)
            End Get
        End Property

        Private Function FixedHeight() As Integer
            Dim h As Integer = 0
            For r As Integer = 0 To FirstScrollRow - 1
                If IsRowShown(r) Then h += RowHeight(r)
            Next
            Return h
        End Function

        Private Function FixedWidth() As Integer
            Dim w As Integer = 0
            For c As Integer = 0 To FirstScrollCol - 1
                If mCols(c).Visible Then w += ColWidth(c)
            Next
            Return w
        End Function

        ''' <summary>最後の行が下端に来るときの TopRow (これより下へはスクロールしない)。</summary>
        Private Function MaxTopRow(ByVal avail As Integer) As Integer
            Dim h As Integer = 0
            Dim t As Integer = mRows.Count
            For r As Integer = mRows.Count - 1 To FirstScrollRow Step -1
                If IsRowShown(r) Then
                    h += RowHeight(r)
                    If h > avail Then Exit For
                End If
                t = r
            Next
            Return Math.Max(FirstScrollRow, Math.Min(t, mRows.Count - 1))
        End Function

        Private Function MaxLeftCol(ByVal avail As Integer) As Integer
            Dim w As Integer = 0
            Dim t As Integer = mCols.Count
            For c As Integer = mCols.Count - 1 To FirstScrollCol Step -1
                If mCols(c).Visible Then
                    w += ColWidth(c)
                    If w > avail Then Exit For
                End If
                t = c
            Next
            Return Math.Max(FirstScrollCol, Math.Min(t, mCols.Count - 1))
        End Function

        Private Sub UpdateScrollBars()
            If mRows Is Nothing Then Return
            Dim b As Integer = BorderWidth
            Dim totalH As Integer = 0
            For r As Integer = 0 To mRows.Count - 1
                If IsRowShown(r) Then totalH += RowHeight(r)
            Next
            Dim totalW As Integer = 0
            For c As Integer = 0 To mCols.Count - 1
                If mCols(c).Visible Then totalW += ColWidth(c)
            Next
            Dim w As Integer = ClientSize.Width - 2 * b
            Dim h As Integer = ClientSize.Height - 2 * b
            Dim needV As Boolean = False, needH As Boolean = False
            For pass As Integer = 1 To 2
                needV = (mScrollBars And ScrollBars.Vertical) <> 0 AndAlso totalH > h - If(needH, mHScroll.Height, 0)
                needH = (mScrollBars And ScrollBars.Horizontal) <> 0 AndAlso totalW > w - If(needV, mVScroll.Width, 0)
            Next
            mVScroll.Visible = needV
            mHScroll.Visible = needH
            Dim area As Rectangle = CellArea
            mVScroll.SetBounds(b + area.Width, b, mVScroll.Width, area.Height)
            mHScroll.SetBounds(b, b + area.Height, area.Width, mHScroll.Height)

            Dim maxTop As Integer = MaxTopRow(area.Height - FixedHeight())
            mTopRow = Math.Max(FirstScrollRow, Math.Min(mTopRow, maxTop))
            If needV Then
                Dim page As Integer = Math.Max(1, (area.Height - FixedHeight()) \ Math.Max(1, mRows.DefaultSize))
                mVScroll.Minimum = FirstScrollRow
                mVScroll.Maximum = maxTop + page - 1
                mVScroll.LargeChange = page
                mVScroll.SmallChange = 1
                mVScroll.Value = Math.Min(mTopRow, maxTop)
            Else
                mTopRow = FirstScrollRow
            End If
            Dim maxLeft As Integer = MaxLeftCol(area.Width - FixedWidth())
            mLeftCol = Math.Max(FirstScrollCol, Math.Min(mLeftCol, maxLeft))
            If needH Then
                mHScroll.Minimum = FirstScrollCol
                mHScroll.Maximum = maxLeft
                mHScroll.LargeChange = 1
                mHScroll.SmallChange = 1
                mHScroll.Value = Math.Min(mLeftCol, maxLeft)
            Else
                mLeftCol = FirstScrollCol
            End If
        End Sub

        Private Sub mVScroll_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles mVScroll.Scroll
            FinishEditing()
            mTopRow = e.NewValue
            Invalidate()
        End Sub

        Private Sub mHScroll_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles mHScroll.Scroll
            FinishEditing()
            mLeftCol = e.NewValue
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        ''' <summary>画面に出ている行 (固定・凍結の行を含む) と、その上端 y と高さ。</summary>
        Private Function DisplayedRows() As List(Of Integer())
            EnsureLayout()
            Dim list As New List(Of Integer())
            Dim area As Rectangle = CellArea
            Dim y As Integer = area.Top
            For r As Integer = 0 To FirstScrollRow - 1
                If IsRowShown(r) Then
                    list.Add(New Integer() {r, y, RowHeight(r)})
                    y += RowHeight(r)
                End If
            Next
            Dim r2 As Integer = Math.Max(mTopRow, FirstScrollRow)
            While r2 < mRows.Count AndAlso y < area.Bottom
                If IsRowShown(r2) Then
                    list.Add(New Integer() {r2, y, RowHeight(r2)})
                    y += RowHeight(r2)
                End If
                r2 += 1
            End While
            Return list
        End Function

        Private Function DisplayedCols() As List(Of Integer())
            EnsureLayout()
            Dim list As New List(Of Integer())
            Dim area As Rectangle = CellArea
            Dim x As Integer = area.Left
            For c As Integer = 0 To FirstScrollCol - 1
                If mCols(c).Visible Then
                    list.Add(New Integer() {c, x, ColWidth(c)})
                    x += ColWidth(c)
                End If
            Next
            Dim c2 As Integer = Math.Max(mLeftCol, FirstScrollCol)
            While c2 < mCols.Count AndAlso x < area.Right
                If mCols(c2).Visible Then
                    list.Add(New Integer() {c2, x, ColWidth(c2)})
                    x += ColWidth(c2)
                End If
                c2 += 1
            End While
            If mExtendLastCol AndAlso list.Count > 0 AndAlso x < area.Right Then
                ' 幅のある最後の列を右端まで広げる (幅 0 の列は見えないので広げない)
                Dim lastVisible As Integer = -1
                For c As Integer = mCols.Count - 1 To 0 Step -1
                    If mCols(c).Visible AndAlso ColWidth(c) > 0 Then lastVisible = c : Exit For
                Next
                Dim extra As Integer = area.Right - x
                For i As Integer = 0 To list.Count - 1
                    If list(i)(0) = lastVisible Then
                        list(i)(2) += extra
                        For j As Integer = i + 1 To list.Count - 1
                            list(j)(1) += extra
                        Next
                        Exit For
                    End If
                Next
            End If
            Return list
        End Function

        Private Function HitTestRow(ByVal y As Integer) As Integer
            If mRows Is Nothing OrElse y < 0 Then Return -1
            For Each it As Integer() In DisplayedRows()
                If y >= it(1) AndAlso y < it(1) + it(2) Then Return it(0)
            Next
            Return -1
        End Function

        Private Function HitTestCol(ByVal x As Integer) As Integer
            If mCols Is Nothing OrElse x < 0 Then Return -1
            For Each it As Integer() In DisplayedCols()
                If x >= it(1) AndAlso x < it(1) + it(2) Then Return it(0)
            Next
            Return -1
        End Function

        ''' <summary>セルの画面上の四角 (出ていなければ空)。</summary>
        Private Function CellRect(ByVal row As Integer, ByVal col As Integer) As Rectangle
            Dim y As Integer = -1, h As Integer, x As Integer = -1, w As Integer
            For Each it As Integer() In DisplayedRows()
                If it(0) = row Then y = it(1) : h = it(2)
            Next
            For Each it As Integer() In DisplayedCols()
                If it(0) = col Then x = it(1) : w = it(2)
            Next
            If x < 0 OrElse y < 0 Then Return Rectangle.Empty
            Return New Rectangle(x, y, w, h)
        End Function

        ''' <summary>一番上に出ているスクロールする行。</summary>
        Public Property TopRow() As Integer
            Get
                EnsureLayout()
                Dim r As Integer = Math.Max(mTopRow, FirstScrollRow)
                While r < mRows.Count AndAlso Not IsRowShown(r)
                    r += 1
                End While
                If r >= mRows.Count Then Return mTopRow
                Return r
            End Get
            Set(ByVal value As Integer)
                mTopRow = value
                LayoutChanged()
            End Set
        End Property

        ''' <summary>画面に出ている一番下の行。</summary>
        Public ReadOnly Property BottomRow() As Integer
            Get
                Dim list As List(Of Integer()) = DisplayedRows()
                If list.Count = 0 Then Return -1
                Return list(list.Count - 1)(0)
            End Get
        End Property



        ''' <summary>セルが画面に全部出るようにスクロールする。</summary>
        Public Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If mRows Is Nothing Then Return
            EnsureLayout()
            Dim area As Rectangle = CellArea
            If row >= FirstScrollRow AndAlso row < mRows.Count Then
                If row < mTopRow Then
                    mTopRow = row
                Else
                    Dim avail As Integer = area.Height - FixedHeight()
                    Dim h As Integer = 0
                    Dim t As Integer = row
                    For r As Integer = row To FirstScrollRow Step -1
                        If IsRowShown(r) Then
                            h += RowHeight(r)
                            If h > avail Then Exit For
                        End If
                        t = r
                    Next
                    If mTopRow < t Then mTopRow = t
                End If
            End If
            If col >= FirstScrollCol AndAlso col < mCols.Count Then
                If col < mLeftCol Then
                    mLeftCol = col
                Else
                    Dim avail As Integer = area.Width - FixedWidth()
                    Dim w As Integer = 0
                    Dim t As Integer = col
                    For c As Integer = col To FirstScrollCol Step -1
                        If mCols(c).Visible Then
                            w += ColWidth(c)
                            If w > avail Then Exit For
                        End If
                        t = c
                    Next
                    If mLeftCol < t Then mLeftCol = t
                End If
            End If
            mScrollDirty = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Invalidate()
        End Sub

#End Region

#Region "結合"

        ''' <summary>セルが結合されている範囲 (結合していなければそのセルだけ)。</summary>
        Private Function GetMergedRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Dim rg As New CellRange(Me, row, col, row, col)
            Dim isFixed As Boolean = row < mRows.Fixed OrElse col < mCols.Fixed
            Dim mode As AllowMergingEnum = mAllowMerging
            If isFixed AndAlso mAllowMergingFixed <> AllowMergingEnum.None Then mode = mAllowMergingFixed
            Select Case mode
                ' Nodes is treated like None here, so there is no merging at all. The library lets
                ' node-row text spill into empty neighbouring cells.
                Case AllowMergingEnum.None, AllowMergingEnum.Nodes
                    Return rg
                Case AllowMergingEnum.Custom
                    For Each m As CellRange In mMerged.mList
                        If m.Contains(row, col) Then Return New CellRange(Me, m.r1, m.c1, m.r2, m.c2)
                    Next
                    Return rg
                Case AllowMergingEnum.Spill
                    Return SpillRange(row, col)
                Case AllowMergingEnum.FixedOnly
                    If Not isFixed Then Return rg
            End Select
            Dim s As String = GetDataDisplay(row, col)
            If s = "" Then Return rg
            Dim fixedCols As Integer = mCols.Fixed
            If mRows(row).AllowMerging Then
                While rg.c2 + 1 < mCols.Count AndAlso (rg.c2 + 1 < fixedCols) = (col < fixedCols) AndAlso GetDataDisplay(row, rg.c2 + 1) = s _
                    AndAlso (Not RestrictCols(mode) OrElse row = 0 OrElse GetDataDisplay(row - 1, rg.c2 + 1) = GetDataDisplay(row - 1, rg.c2))
                    rg.c2 += 1
                End While
                While rg.c1 - 1 >= 0 AndAlso (rg.c1 - 1 < fixedCols) = (col < fixedCols) AndAlso GetDataDisplay(row, rg.c1 - 1) = s _
                    AndAlso (Not RestrictCols(mode) OrElse row = 0 OrElse GetDataDisplay(row - 1, rg.c1 - 1) = GetDataDisplay(row - 1, rg.c1))
                    rg.c1 -= 1
                End While
                If rg.c1 <> rg.c2 Then Return rg
            End If
            If mCols(col).AllowMerging Then
                Dim fixedRows As Integer = mRows.Fixed
                While rg.r2 + 1 < mRows.Count AndAlso (rg.r2 + 1 < fixedRows) = (row < fixedRows) AndAlso GetDataDisplay(rg.r2 + 1, col) = s _
                    AndAlso (Not RestrictRows(mode) OrElse col = 0 OrElse GetDataDisplay(rg.r2 + 1, col - 1) = GetDataDisplay(rg.r2, col - 1))
                    rg.r2 += 1
                End While
                While rg.r1 - 1 >= 0 AndAlso (rg.r1 - 1 < fixedRows) = (row < fixedRows) AndAlso GetDataDisplay(rg.r1 - 1, col) = s _
                    AndAlso (Not RestrictRows(mode) OrElse col = 0 OrElse GetDataDisplay(rg.r1 - 1, col - 1) = GetDataDisplay(rg.r1, col - 1))
                    rg.r1 -= 1
                End While
            End If
            Return rg
        End Function

        Private Shared Function RestrictRows(ByVal mode As AllowMergingEnum) As Boolean
            Return mode = AllowMergingEnum.RestrictRows OrElse mode = AllowMergingEnum.RestrictAll
        End Function

        Private Shared Function RestrictCols(ByVal mode As AllowMergingEnum) As Boolean
            Return mode = AllowMergingEnum.RestrictCols OrElse mode = AllowMergingEnum.RestrictAll
        End Function

        ''' <summary>Spill: 長い文字列は右隣の空のセルへはみ出す。</summary>
        Private Function SpillRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Dim rg As New CellRange(Me, row, col, row, col)
            Dim s As String = GetDataDisplay(row, col)
            If s = "" Then Return rg
            Dim need As Integer = TextRenderer.MeasureText(s, GetDisplayStyle(row, col).Font).Width + 4
            Dim w As Integer = ColWidth(col)
            While w < need AndAlso rg.c2 + 1 < mCols.Count AndAlso rg.c2 + 1 >= mCols.Fixed AndAlso GetDataDisplay(row, rg.c2 + 1) = ""
                rg.c2 += 1
                If mCols(rg.c2).Visible Then w += ColWidth(rg.c2)
            End While
            Return rg
        End Function

#End Region

#Region "描画"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = CellArea
            Using br As New SolidBrush(mStyles.EmptyArea.BackColor)
                g.FillRectangle(br, ClientRectangle)
            End Using
            If mBorderStyle <> Util.BaseControls.BorderStyleEnum.None Then
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            If mRows Is Nothing OrElse mCols Is Nothing Then Return
            Dim rows As List(Of Integer()) = DisplayedRows()
            Dim cols As List(Of Integer()) = DisplayedCols()
            Dim done As New HashSet(Of Long)
            g.SetClip(area)
            For Each ri As Integer() In rows
                For Each ci As Integer() In cols
                    Dim r As Integer = ri(0), c As Integer = ci(0)
                    Dim rect As New Rectangle(ci(1), ri(1), ci(2), ri(2))
                    Dim mr As CellRange = GetMergedRange(r, c)
                    If Not mr.IsSingleCell Then
                        Dim key As Long = CLng(mr.r1) * 100000L + mr.c1
                        If done.Contains(key) Then Continue For
                        done.Add(key)
                        rect = RangeRect(mr, rows, cols)
                        r = mr.r1
                        c = mr.c1
                    End If
                    DrawCell(g, r, c, rect)
                Next
            Next
            g.ResetClip()
            MyBase.OnPaint(e)
        End Sub

        Private Function RangeRect(ByVal mr As CellRange, ByVal rows As List(Of Integer()), ByVal cols As List(Of Integer())) As Rectangle
            Dim x1 As Integer = Integer.MaxValue, y1 As Integer = Integer.MaxValue, x2 As Integer = Integer.MinValue, y2 As Integer = Integer.MinValue
            For Each ri As Integer() In rows
                If ri(0) >= mr.r1 AndAlso ri(0) <= mr.r2 Then y1 = Math.Min(y1, ri(1)) : y2 = Math.Max(y2, ri(1) + ri(2))
            Next
            For Each ci As Integer() In cols
                If ci(0) >= mr.c1 AndAlso ci(0) <= mr.c2 Then x1 = Math.Min(x1, ci(1)) : x2 = Math.Max(x2, ci(1) + ci(2))
            Next
            Return New Rectangle(x1, y1, x2 - x1, y2 - y1)
        End Function

        Private Sub DrawCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rect As Rectangle)
            Dim cs As CellStyle = GetDisplayStyle(r, c)
            Dim back As Color = cs.BackColor
            Dim fore As Color = cs.ForeColor
            If IsSelected(r, c) Then
                back = mStyles.Highlight.BackColor
                fore = mStyles.Highlight.ForeColor
            ElseIf r = mRow AndAlso c = mCol AndAlso r >= mRows.Fixed AndAlso c >= mCols.Fixed AndAlso mStyles.Focus.HasBackColor Then
                back = mStyles.Focus.BackColor
            End If
            Using br As New SolidBrush(back)
                g.FillRectangle(br, rect)
            End Using
            ' 罫線 (右と下)
            If cs.Border.Style <> BorderStyleEnum.None Then
                Using pen As New Pen(cs.Border.Color, Math.Max(1, cs.Border.Width))
                    If cs.Border.Style = BorderStyleEnum.Dotted Then pen.DashStyle = Drawing2D.DashStyle.Dot
                    If cs.Border.Direction <> BorderDirEnum.Horizontal Then g.DrawLine(pen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                    If cs.Border.Direction <> BorderDirEnum.Vertical Then g.DrawLine(pen, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                End Using
            End If
            Dim inner As Rectangle = Rectangle.Inflate(New Rectangle(rect.X, rect.Y, rect.Width - 1, rect.Height - 1), -2, 0)
            ' ツリーの字下げと +/- の印
            If r >= mRows.Fixed AndAlso c = mTree.Column AndAlso mTree.Style <> TreeStyleFlags.None Then
                EnsureShown()
                Dim indent As Integer = mIndent(r) * mTree.Indent
                If mRows(r).IsNode AndAlso (mTree.Style And TreeStyleFlags.Symbols) <> 0 AndAlso NodeHasChildren(r) Then
                    Dim box As New Rectangle(inner.X + indent + 2, inner.Y + (inner.Height - 9) \ 2, 8, 8)
                    Using pen As New Pen(SystemColors.ControlDark)
                        g.DrawRectangle(pen, box)
                    End Using
                    Using pen As New Pen(fore)
                        g.DrawLine(pen, box.Left + 2, box.Top + 4, box.Right - 2, box.Top + 4)
                        If mRows(r).NodeCollapsed Then g.DrawLine(pen, box.Left + 4, box.Top + 2, box.Left + 4, box.Bottom - 2)
                    End Using
                End If
                If NodeSpace(r) Then indent += mTree.Indent
                inner = New Rectangle(inner.X + indent, inner.Y, Math.Max(0, inner.Width - indent), inner.Height)
            End If
            ' チェックボックス
            Dim chk As CheckEnum = GetCellCheck(r, c)
            If chk <> CheckEnum.None AndAlso inner.Width > 0 Then
                Dim box As New Rectangle(inner.X, inner.Y + (inner.Height - 13) \ 2, 13, 13)
                Dim st As ButtonState = ButtonState.Flat
                If chk = CheckEnum.Checked OrElse chk = CheckEnum.TSChecked Then st = st Or ButtonState.Checked
                If chk = CheckEnum.TSGrayed Then st = st Or ButtonState.Inactive
                ControlPaint.DrawCheckBox(g, box, st)
                inner = New Rectangle(inner.X + 16, inner.Y, Math.Max(0, inner.Width - 16), inner.Height)
            End If
            ' 画像
            Dim img As Image = GetCellImage(r, c)
            If img IsNot Nothing AndAlso cs.ImageAlign <> ImageAlignEnum.Hide AndAlso inner.Width > 0 AndAlso inner.Height > 0 Then
                Dim iw As Integer = Math.Min(img.Width, inner.Width), ih As Integer = Math.Min(img.Height, inner.Height)
                Dim ix As Integer = inner.X, iy As Integer = inner.Y + (inner.Height - ih) \ 2
                Select Case cs.ImageAlign
                    Case ImageAlignEnum.CenterTop, ImageAlignEnum.CenterCenter, ImageAlignEnum.CenterBottom
                        ix = inner.X + (inner.Width - iw) \ 2
                    Case ImageAlignEnum.RightTop, ImageAlignEnum.RightCenter, ImageAlignEnum.RightBottom
                        ix = inner.Right - iw
                End Select
                If cs.ImageAlign = ImageAlignEnum.Stretch OrElse cs.ImageAlign = ImageAlignEnum.Scale Then
                    g.DrawImage(img, inner)
                Else
                    g.DrawImage(img, New Rectangle(ix, iy, iw, ih))
                    If ix = inner.X Then inner = New Rectangle(inner.X + iw + 2, inner.Y, Math.Max(0, inner.Width - iw - 2), inner.Height)
                End If
            End If
            ' 文字
            Dim text As String = GetDataDisplay(r, c)
            ' 幅や高さの無い四角へは描かない (libgdiplus の DrawString が戻らなくなる)
            If text <> "" AndAlso inner.Width > 0 AndAlso inner.Height > 0 Then
                Using sf As New StringFormat()
                    Dim align As TextAlignEnum = cs.TextAlign
                    Select Case align
                        Case TextAlignEnum.LeftTop, TextAlignEnum.LeftCenter, TextAlignEnum.LeftBottom
                            sf.Alignment = StringAlignment.Near
                        Case TextAlignEnum.CenterTop, TextAlignEnum.CenterCenter, TextAlignEnum.CenterBottom
                            sf.Alignment = StringAlignment.Center
                        Case TextAlignEnum.RightTop, TextAlignEnum.RightCenter, TextAlignEnum.RightBottom
                            sf.Alignment = StringAlignment.Far
                        Case Else
                            Dim v As Object = GetData(r, c)
                            sf.Alignment = If(IsNumeric(v) AndAlso Not TypeOf v Is String, StringAlignment.Far, StringAlignment.Near)
                    End Select
                    Select Case align
                        Case TextAlignEnum.LeftTop, TextAlignEnum.CenterTop, TextAlignEnum.RightTop, TextAlignEnum.GeneralTop
                            sf.LineAlignment = StringAlignment.Near
                        Case TextAlignEnum.LeftBottom, TextAlignEnum.CenterBottom, TextAlignEnum.RightBottom, TextAlignEnum.GeneralBottom
                            sf.LineAlignment = StringAlignment.Far
                        Case Else
                            sf.LineAlignment = StringAlignment.Center
                    End Select
                    If text.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf}) < 0 Then sf.FormatFlags = StringFormatFlags.NoWrap
                    sf.Trimming = StringTrimming.None
                    Using br As New SolidBrush(fore)
                        g.DrawString(text, cs.Font, br, inner, sf)
                    End Using
                End Using
            End If
            ' カーソルの枠
            If r = mRow AndAlso c = mCol AndAlso mFocusRect <> FocusRectEnum.None AndAlso Focused AndAlso r >= mRows.Fixed AndAlso c >= mCols.Fixed Then
                ControlPaint.DrawFocusRectangle(g, New Rectangle(rect.X, rect.Y, rect.Width - 1, rect.Height - 1))
            End If
        End Sub

#End Region

#Region "編集"

        ''' <summary>編集中のエディター (TextBox か ComboBox)。編集していなければ Nothing。</summary>
        Public ReadOnly Property Editor() As Control
            Get
                Return mEditor
            End Get
        End Property

        Private Function CellComboList(ByVal row As Integer, ByVal col As Integer) As String
            Dim s As String = mCols(col).ComboList
            If s = "" Then s = mRows(row).ComboList
            If s = "" Then s = mComboList
            Return s
        End Function

        Private Function CanEdit(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return AllowEditing AndAlso row >= mRows.Fixed AndAlso col >= mCols.Fixed AndAlso row < mRows.Count AndAlso col < mCols.Count
        End Function

        Public Function StartEditing() As Boolean
            Return StartEditing(mRow, mCol)
        End Function

        ''' <summary>セルを編集し始める (AllowEditing が False でもコードからは編集できる)。</summary>
        Public Function StartEditing(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return BeginEdit(row, col, Nothing)
        End Function

        Private Function BeginEdit(ByVal row As Integer, ByVal col As Integer, ByVal firstKey As String) As Boolean
            If mEditor IsNot Nothing Then
                If mEditRow = row AndAlso mEditCol = col Then Return True
                If Not FinishEditing() Then Return False
            End If
            If row < mRows.Fixed OrElse col < mCols.Fixed OrElse row >= mRows.Count OrElse col >= mCols.Count Then Return False
            If row <> mRow OrElse col <> mCol Then
                If Not MoveCursor(row, col, row, col, True) Then Return False
            End If
            Dim be As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, be)
            If be.Cancel Then Return False

            Dim list As String = CellComboList(row, col)
            Dim hasButton As Boolean = list.StartsWith("...") OrElse list.StartsWith("|...")
            Dim ed As Control
            If list <> "" AndAlso Not hasButton Then
                If mComboEditor Is Nothing Then
                    mComboEditor = New ComboBox
                    mComboEditor.Visible = False
                    Controls.Add(mComboEditor)
                End If
                mComboEditor.Items.Clear()
                Dim items As New List(Of String)(list.Split("|"c))
                If list.StartsWith("|") Then
                    items.RemoveAt(0)
                    mComboEditor.DropDownStyle = ComboBoxStyle.DropDown
                Else
                    mComboEditor.DropDownStyle = ComboBoxStyle.DropDownList
                End If
                mComboEditor.Items.AddRange(items.ToArray())
                ed = mComboEditor
            Else
                If mTextEditor Is Nothing Then
                    mTextEditor = New TextBox
                    mTextEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
                    mTextEditor.Visible = False
                    Controls.Add(mTextEditor)
                End If
                mTextEditor.MaxLength = 32767
                ed = mTextEditor
            End If
            mEditRow = row : mEditCol = col
            mEditor = ed
            Dim text As String = If(firstKey, EditText(row, col))
            If ed Is mComboEditor AndAlso mComboEditor.DropDownStyle = ComboBoxStyle.DropDownList Then
                mComboEditor.SelectedIndex = mComboEditor.Items.IndexOf(text)
            Else
                ed.Text = text
            End If
            ed.ImeMode = ImeMode

            Dim se As New RowColEventArgs(row, col)
            RaiseEvent StartEdit(Me, se)
            If se.Cancel OrElse mEditor Is Nothing Then
                mEditor = Nothing
                mEditRow = -1 : mEditCol = -1
                Return False
            End If

            ShowCell(row, col)
            Dim rect As Rectangle = CellRect(row, col)
            If rect.IsEmpty Then rect = New Rectangle(CellArea.Location, New Size(ColWidth(col), RowHeight(row)))
            Dim cs As CellStyle = GetDisplayStyle(row, col)
            ed.Font = cs.Font
            ed.BackColor = If(mStyles.Editor.HasBackColor, mStyles.Editor.BackColor, cs.BackColor)
            ed.ForeColor = mStyles.Editor.ForeColor
            ' Only Never is told apart from the other values. The "..." button appears only while
            ' a cell is being edited, even for Always, which in the library shows buttons without
            ' editing.
            If hasButton AndAlso ShowButtons <> ShowButtonsEnum.Never Then
                If mCellButton Is Nothing Then
                    mCellButton = New Button
                    mCellButton.Text = "..."
                    mCellButton.TabStop = False
                    Controls.Add(mCellButton)
                End If
                Dim bw As Integer = Math.Min(rect.Height, 20)
                mCellButton.SetBounds(rect.Right - bw - 1, rect.Top, bw, rect.Height - 1)
                mCellButton.Visible = True
                mCellButton.BringToFront()
                rect.Width -= bw
            End If
            ed.SetBounds(rect.X + 1, rect.Y + 1, Math.Max(4, rect.Width - 2), Math.Max(4, rect.Height - 2))
            ed.Visible = True
            ed.BringToFront()
            ed.Focus()
            If ed Is mTextEditor Then
                If firstKey IsNot Nothing Then mTextEditor.Select(mTextEditor.TextLength, 0) Else mTextEditor.SelectAll()
            End If
            Invalidate()
            Return True
        End Function

        Private Function EditText(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Return CStr(v)
        End Function

        ''' <summary>編集を終える。ValidateEdit で取り消されるとセルは元の値のまま False を返す。</summary>
        Public Function FinishEditing(Optional ByVal cancel As Boolean = False) As Boolean
            Return CommitEdit(cancel, False)
        End Function

        Private Function CommitEdit(ByVal cancel As Boolean, ByVal keepOpen As Boolean) As Boolean
            If mEditor Is Nothing Then Return True
            If mCommitting Then Return False
            Dim r As Integer = mEditRow, c As Integer = mEditCol
            If cancel Then
                CloseEditor()
                Return True
            End If
            mCommitting = True
            Try
                Dim ve As New ValidateEditEventArgs(r, c)
                RaiseEvent ValidateEdit(Me, ve)
                If mEditor Is Nothing Then Return True
                Dim value As Object = Nothing
                If ve.Cancel OrElse Not TryCoerce(mEditor.Text, mCols(c).DataType, value) Then
                    If keepOpen Then
                        mEditor.Focus()
                    Else
                        CloseEditor()
                    End If
                    Return False
                End If
                CloseEditor()
                SetData(r, c, value)
                RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                Return True
            Finally
                mCommitting = False
            End Try
        End Function

        Private Sub CloseEditor()
            Dim ed As Control = mEditor
            mEditor = Nothing
            mEditRow = -1 : mEditCol = -1
            If ed IsNot Nothing Then
                Dim hadFocus As Boolean = ed.Focused
                ed.Visible = False
                If hadFocus Then Focus()
            End If
            If mCellButton IsNot Nothing Then mCellButton.Visible = False
            Invalidate()
        End Sub

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mTextEditor.KeyDown, mComboEditor.KeyDown
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    e.SuppressKeyPress = True
                    If CommitEdit(False, True) Then
                        Focus()
                        If KeyActionEnter = KeyActionEnum.MoveDown Then MoveBy(1, 0, False)
                    End If
                Case Keys.Escape
                    e.Handled = True
                    CommitEdit(True, False)
                    Focus()
                Case Keys.Tab
                    e.Handled = True
                    If CommitEdit(False, True) Then Focus() : MoveBy(0, 1, False)
                Case Keys.Up, Keys.Down
                    If sender Is mTextEditor Then
                        e.Handled = True
                        If CommitEdit(False, True) Then Focus() : MoveBy(If(e.KeyCode = Keys.Up, -1, 1), 0, False)
                    End If
            End Select
        End Sub

        ' セルのボタンを押した時は閉じない (LostFocus はボタンがフォーカスを取る前、Click の前に来る)
        Private Sub Editor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles mTextEditor.LostFocus, mComboEditor.LostFocus
            If mEditor Is sender AndAlso Not mCommitting AndAlso Not (mCellButton IsNot Nothing AndAlso mCellButton.Visible AndAlso mCellButton.Bounds.Contains(PointToClient(MousePosition))) Then
                If mComboEditor Is sender AndAlso mComboEditor.DroppedDown Then Return
                CommitEdit(False, False)
            End If
        End Sub

        Private Sub mComboEditor_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles mComboEditor.DropDownClosed
            If mEditor Is mComboEditor Then RaiseEvent ComboCloseUp(Me, New RowColEventArgs(mEditRow, mEditCol))
        End Sub

        Private Sub mCellButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mCellButton.Click
            If mEditRow >= 0 Then RaiseEvent CellButtonClick(Me, New RowColEventArgs(mEditRow, mEditCol))
            If mEditor IsNot Nothing Then mEditor.Focus()
        End Sub

#End Region

#Region "キーとマウス"

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Escape
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>カーソルを見えている行・列の上で dr 行、dc 列動かす。</summary>
        Private Sub MoveBy(ByVal dr As Integer, ByVal dc As Integer, ByVal extend As Boolean)
            Dim r As Integer = If(mRow < mRows.Fixed, mRows.Fixed - 1, mRow)
            Dim c As Integer = If(mCol < mCols.Fixed, mCols.Fixed - 1, mCol)
            Dim nr As Integer = r, nc As Integer = c
            Dim stepR As Integer = Math.Sign(dr)
            For k As Integer = 1 To Math.Abs(dr)
                Dim t As Integer = nr + stepR
                While t >= mRows.Fixed AndAlso t < mRows.Count AndAlso Not IsRowShown(t)
                    t += stepR
                End While
                If t < mRows.Fixed OrElse t >= mRows.Count Then Exit For
                nr = t
            Next
            Dim stepC As Integer = Math.Sign(dc)
            For k As Integer = 1 To Math.Abs(dc)
                Dim t As Integer = nc + stepC
                While t >= mCols.Fixed AndAlso t < mCols.Count AndAlso Not mCols(t).Visible
                    t += stepC
                End While
                If t < mCols.Fixed OrElse t >= mCols.Count Then Exit For
                nc = t
            Next
            If nr < mRows.Fixed OrElse nc < mCols.Fixed Then Return
            If extend Then
                mRowSel = nr : mColSel = nc
                ShowCell(nr, nc)
            Else
                MoveCursor(nr, nc, nr, nc, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mRows Is Nothing Then Return
            Dim page As Integer = Math.Max(1, (CellArea.Height - FixedHeight()) \ Math.Max(1, mRows.DefaultSize) - 1)
            Dim ext As Boolean = e.Shift AndAlso mSelectionMode <> SelectionModeEnum.Cell AndAlso mSelectionMode <> SelectionModeEnum.Row
            Select Case e.KeyCode
                Case Keys.Up : MoveBy(-1, 0, ext) : e.Handled = True
                Case Keys.Down : MoveBy(1, 0, ext) : e.Handled = True
                Case Keys.Left : MoveBy(0, -1, ext) : e.Handled = True
                Case Keys.Right : MoveBy(0, 1, ext) : e.Handled = True
                Case Keys.PageUp : MoveBy(-page, 0, ext) : e.Handled = True
                Case Keys.PageDown : MoveBy(page, 0, ext) : e.Handled = True
                Case Keys.Home
                    If e.Control Then MoveBy(-mRows.Count, 0, ext) Else MoveBy(0, -mCols.Count, ext)
                    e.Handled = True
                Case Keys.End
                    If e.Control Then MoveBy(mRows.Count, 0, ext) Else MoveBy(0, mCols.Count, ext)
                    e.Handled = True
                Case Keys.F2
                    If CanEdit(mRow, mCol) Then BeginEdit(mRow, mCol, Nothing)
                    e.Handled = True
                Case Keys.Enter
                    ' Only MoveDown is acted on. Every other KeyActionEnter value leaves the
                    ' cursor where it is, whereas the library moves right for MoveAcross.
                    If KeyActionEnter = KeyActionEnum.MoveDown Then MoveBy(1, 0, False)
                    e.Handled = True
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse mEditor IsNot Nothing Then Return
            If Char.IsControl(e.KeyChar) Then Return
            If CanEdit(mRow, mCol) Then
                e.Handled = True
                Dim list As String = CellComboList(mRow, mCol)
                BeginEdit(mRow, mCol, If(list = "" OrElse list.StartsWith("|") OrElse list.StartsWith("..."), e.KeyChar.ToString(), Nothing))
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            mMouse = e.Location
            If mResizeCol >= 0 Then
                mCols(mResizeCol).Width = Math.Max(Math.Max(mCols.MinSize, 4), ColWidth(mResizeCol) + e.X - mResizeX)
                mResizeX = e.X
            ElseIf e.Button = MouseButtons.None Then
                Cursor = If(ResizeColAt(e.Location) >= 0, Cursors.VSplit, Cursors.Default)
            ElseIf e.Button = MouseButtons.Left AndAlso mSelectionMode <> SelectionModeEnum.Cell AndAlso mSelectionMode <> SelectionModeEnum.Row AndAlso mSelectionMode <> SelectionModeEnum.ListBox Then
                Dim r As Integer = MouseRow, c As Integer = MouseCol
                If r >= mRows.Fixed AndAlso c >= mCols.Fixed AndAlso (r <> mRowSel OrElse c <> mColSel) Then
                    mRowSel = r : mColSel = c
                    Invalidate()
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>見出しの行で列の右端に近ければ、幅を変える列。</summary>
        Private Function ResizeColAt(ByVal p As Point) As Integer
            ' Only column widths can be dragged. Row heights never change by mouse here, even for
            ' Rows or Both, which the library honours.
            If AllowResizing <> AllowResizingEnum.Columns AndAlso AllowResizing <> AllowResizingEnum.Both Then Return -1
            Dim r As Integer = HitTestRow(p.Y)
            If r < 0 OrElse r >= mRows.Fixed Then Return -1
            For Each ci As Integer() In DisplayedCols()
                If Math.Abs(p.X - (ci(1) + ci(2))) <= 2 Then Return ci(0)
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            mMouse = e.Location
            If Not Focused AndAlso CanFocus Then Focus()
            If mEditor IsNot Nothing Then FinishEditing()
            If mEditor Is Nothing AndAlso e.Button = MouseButtons.Left Then
                mResizeCol = ResizeColAt(e.Location)
                mResizeX = e.X
                Dim r As Integer = MouseRow, c As Integer = MouseCol
                If mResizeCol < 0 AndAlso r >= 0 AndAlso c >= 0 Then
                    If r < mRows.Fixed Then
                        If c >= mCols.Fixed AndAlso AllowSorting <> AllowSortingEnum.None AndAlso e.Clicks = 1 Then SortByHeader(c)
                    ElseIf c >= mCols.Fixed OrElse c = mTree.Column Then
                        If Not ToggleNodeAt(r, c, e.X) Then
                            If mSelectionMode = SelectionModeEnum.ListBox Then
                                ' Ctrl で 1 行ずつ、Shift でカーソルからの行をまとめて選ぶ
                                Dim bCtrl As Boolean = (ModifierKeys And Keys.Control) <> 0
                                Dim bShift As Boolean = (ModifierKeys And Keys.Shift) <> 0 AndAlso mRow >= mRows.Fixed
                                For i As Integer = mRows.Fixed To mRows.Count - 1
                                    If bCtrl Then
                                        If i = r Then mRows(i).mSelected = Not mRows(i).mSelected
                                    Else
                                        mRows(i).mSelected = (i = r) OrElse (bShift AndAlso i >= Math.Min(mRow, r) AndAlso i <= Math.Max(mRow, r))
                                    End If
                                Next
                                MoveCursorKeepSelection(r, Math.Max(c, mCols.Fixed))
                            ElseIf (ModifierKeys And Keys.Shift) <> 0 AndAlso mRow >= 0 AndAlso mSelectionMode <> SelectionModeEnum.Cell AndAlso mSelectionMode <> SelectionModeEnum.Row Then
                                mRowSel = r : mColSel = c
                                Invalidate()
                            ElseIf c >= mCols.Fixed Then
                                MoveCursor(r, c, r, c, True)
                                If CanEdit(r, c) AndAlso GetCellCheck(r, c) <> CheckEnum.None AndAlso e.X < CellRect(r, c).X + 18 + TreeIndentAt(r, c) Then
                                    SetCellCheck(r, c, If(GetCellCheck(r, c) = CheckEnum.Checked, CheckEnum.Unchecked, CheckEnum.Checked))
                                    RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Sub MoveCursorKeepSelection(ByVal r As Integer, ByVal c As Integer)
            Dim keep As New List(Of Boolean)
            For Each rr As Global.C1.Win.C1FlexGrid.Row In mRows.mList
                keep.Add(rr.mSelected)
            Next
            MoveCursor(r, c, r, c, True)
            For i As Integer = 0 To Math.Min(keep.Count, mRows.Count) - 1
                mRows(i).mSelected = keep(i)
            Next
            Invalidate()
        End Sub

        Private Function TreeIndentAt(ByVal r As Integer, ByVal c As Integer) As Integer
            If c <> mTree.Column OrElse mTree.Style = TreeStyleFlags.None Then Return 0
            EnsureShown()
            Return (mIndent(r) + If(NodeSpace(r), 1, 0)) * mTree.Indent
        End Function

        ''' <summary>+/- の印の幅をあける行: 節とその下の行 (節の無い表の行はあけない)</summary>
        Private Function NodeSpace(ByVal r As Integer) As Boolean
            Return mRows(r).IsNode OrElse mIndent(r) > 0
        End Function

        ''' <summary>ツリーの +/- の印を押したら節を開閉する。</summary>
        Private Function ToggleNodeAt(ByVal r As Integer, ByVal c As Integer, ByVal x As Integer) As Boolean
            If c <> mTree.Column OrElse mTree.Style = TreeStyleFlags.None OrElse Not mRows(r).IsNode OrElse Not NodeHasChildren(r) Then Return False
            Dim rect As Rectangle = CellRect(r, c)
            EnsureShown()
            Dim left As Integer = rect.X + 2 + mIndent(r) * mTree.Indent
            If x < left OrElse x > left + mTree.Indent Then Return False
            mRows(r).Node.Collapsed = Not mRows(r).Node.Collapsed
            Return True
        End Function

        ''' <summary>見出しを押したときの並べ替え。BeforeSort で取り消し・向きの変更ができる。</summary>
        Private Sub SortByHeader(ByVal c As Integer)
            Dim order As SortFlags = If(mSortCol = c AndAlso mSortOrder = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending)
            Dim e As New SortColEventArgs(c, order)
            RaiseEvent BeforeSort(Me, e)
            If e.Cancel OrElse e.Order = SortFlags.None Then Return
            Sort(e.Order, c)
            mSortCol = c : mSortOrder = e.Order
            RaiseEvent AfterSort(Me, New SortColEventArgs(c, e.Order))
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            mMouse = e.Location
            mResizeCol = -1
            ' 右ボタンのメニューは、MouseUp の処理が ContextMenuStrip を設定した後に出す (捨てられていれば出さない)
            If e.Button = MouseButtons.Right AndAlso IsHandleCreated Then
                Dim p As Point = e.Location
                BeginInvoke(New MethodInvoker(Sub()
                                                  Dim cms As ContextMenuStrip = ContextMenuStrip
                                                  ' MouseUp の処理が自分で出して DoEvents で待つメニュー (Mono) も同じように直す
                                                  Dim bShown As Boolean = (cms Is Nothing)
                                                  If bShown Then cms = OpenMenu()
                                                  If cms Is Nothing OrElse cms.IsDisposed Then Return
                                                  ' Mono は他のメニューから Add した項目を元のメニューにも残し、そちらが親のままで
                                                  ' 項目が描かれず押せない。元のメニューから外して付け直す (Windows では何もしない)
                                                  Dim items As ToolStripItem() = cms.Items.Cast(Of ToolStripItem)().ToArray()
                                                  Dim moved As Boolean = False
                                                  For Each it As ToolStripItem In items
                                                      Dim own As ToolStripDropDownItem = TryCast(it.OwnerItem, ToolStripDropDownItem)
                                                      If own IsNot Nothing AndAlso own.DropDownItems.Contains(it) Then own.DropDownItems.Remove(it) : moved = True
                                                  Next
                                                  If moved Then cms.Items.Clear() : cms.Items.AddRange(items)
                                                  If Not bShown Then cms.Show(Me, p) Else Focus() ' キーはグリッドからメニューへ回す (WndProc)
                                                  ' MouseUp の処理が終わるまでグリッドが握るマウスをメニューへ移す (項目のクリックと外のクリックで閉じる)
                                                  cms.Capture = True
                                              End Sub))
            End If
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' WM_CONTEXTMENU is dropped, so the menu key or Shift+F10 opens no ContextMenuStrip on
        ''' this grid, unlike a plain WinForms control. Only a right-button release shows the menu.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            ' WM_CONTEXTMENU: メニューは OnMouseUp から出す (Mono は捨てたメニューも出そうとする)
            If m.Msg = &H7B Then Return
            ' MouseUp の処理が右ボタンのメニューを開いたまま DoEvents で待つ間 (Mono) は、メッセージループに代わり
            ' キー (WM_KEYDOWN, WM_CHAR) をメニューへ回す (Esc で閉じる、矢印・Enter で選ぶ)
            Dim cms As ContextMenuStrip = If(m.Msg = &H100 OrElse m.Msg = &H102, If(OpenMenu(), ContextMenuStrip), Nothing)
            If (m.Msg = &H100 OrElse m.Msg = &H102) AndAlso cms IsNot Nothing AndAlso cms.Visible Then cms.PreProcessMessage(Message.Create(cms.Handle, m.Msg, m.WParam, m.LParam)) : Return
            MyBase.WndProc(m)
        End Sub

        ''' <summary>開いているメニュー (Mono がキーを回す先。Windows では Nothing)。</summary>
        Private Shared Function OpenMenu() As ContextMenuStrip
            Dim pi As Reflection.PropertyInfo = GetType(Application).GetProperty("KeyboardCapture", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            Return If(pi Is Nothing, Nothing, TryCast(pi.GetValue(Nothing, Nothing), ContextMenuStrip))
        End Function

        ' ドラッグ中はマウスの移動が来ないので、MouseRow / MouseCol はドラッグの位置 (画面の座標) から
        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            mMouse = PointToClient(New Point(e.X, e.Y))
            MyBase.OnDragEnter(e)
        End Sub

        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            mMouse = PointToClient(New Point(e.X, e.Y))
            MyBase.OnDragOver(e)
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            mMouse = PointToClient(New Point(e.X, e.Y))
            MyBase.OnDragDrop(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim r As Integer = MouseRow, c As Integer = MouseCol
            If mEditor Is Nothing AndAlso r = mRow AndAlso c = mCol AndAlso CanEdit(r, c) AndAlso GetCellCheck(r, c) = CheckEnum.None Then BeginEdit(r, c, Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not mVScroll.Visible Then Return
            Dim v As Integer = mVScroll.Value - Math.Sign(e.Delta) * 3
            v = Math.Max(mVScroll.Minimum, Math.Min(v, mVScroll.Maximum - mVScroll.LargeChange + 1))
            mVScroll.Value = v
            mTopRow = v
            Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

#End Region

    End Class

    ''' <summary>ツリーの表示の設定 (どの列に、どの形で)。</summary>
    Public Class GridTree
        Private mGrid As C1FlexGrid
        Private mColumn As Integer = -1
        Private mStyle As TreeStyleFlags = TreeStyleFlags.Complete
        ''' <summary>
        ''' The indent is fixed at 16 pixels and cannot be set here. The library exposes Indent as a
        ''' settable property.
        ''' </summary>
        Friend ReadOnly Indent As Integer = 16

        Friend Sub New(ByVal grid As C1FlexGrid)
            mGrid = grid
        End Sub

        Public Property Column() As Integer
            Get
                Return mColumn
            End Get
            Set(ByVal value As Integer)
                mColumn = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property Style() As TreeStyleFlags
            Get
                Return mStyle
            End Get
            Set(ByVal value As TreeStyleFlags)
                mStyle = value
                mGrid.Invalidate()
            End Set
        End Property

    End Class

End Namespace
