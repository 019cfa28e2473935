' ComponentOne C1FlexGrid の列挙型の代わり (stand-in)。各パートが使う値だけを持つ。
Namespace C1.Win.C1FlexGrid

    ''' <summary>セルの文字寄せ。General は数値を右、文字を左に寄せる。</summary>
    Public Enum TextAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        GeneralTop
        GeneralCenter
        GeneralBottom
    End Enum

    Public Enum ImageAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        Stretch
        Tile
        Hide
        Scale
    End Enum

    Public Enum CheckEnum
        None
        Checked
        Unchecked
        TSChecked
        TSUnchecked
        TSGrayed
    End Enum

    Public Enum AllowMergingEnum
        None
        Free
        RestrictRows
        RestrictCols
        RestrictAll
        FixedOnly
        Spill
        Nodes
        Custom
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
    End Enum

    ''' <summary>
    ''' Several enums in this stub hold only some of C1FlexGrid's members. For example,
    ''' AllowDraggingEnum lacks Columns, Rows and Both, and KeyActionEnum lacks MoveAcross, so code
    ''' that names those members cannot build against this stub.
    ''' </summary>
    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
        CellRange
        Row
        RowRange
        Column
        ColumnRange
        ListBox
    End Enum

    Public Enum FocusRectEnum
        None
        Light
    End Enum

    Public Enum HighLightEnum
        Never
        Always
        WithFocus
    End Enum

    Public Enum KeyActionEnum
        None
        MoveDown
    End Enum

    Public Enum ShowButtonsEnum
        WhenEditing
        WithFocus
        Always
        Never
    End Enum

    Public Enum DropModeEnum
        None
        Manual
    End Enum

    ''' <summary>セル罫線の種類 (Util.BaseControls.BorderStyleEnum はコントロールの枠)。</summary>
    Public Enum BorderStyleEnum
        None
        Flat
        [Double]
        Raised
        Inset
        Groove
        Fillet
        Dotted
    End Enum

    Public Enum BorderDirEnum
        Both
        Horizontal
        Vertical
    End Enum

    Public Enum TextEffectEnum
        Flat
        Raised
        Inset
    End Enum

    <Flags()> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
        IgnoreCase = 16
    End Enum

    <Flags()> Public Enum StyleElementFlags
        None = 0
        Font = 1
        BackColor = 2
        ForeColor = 4
        TextAlign = 8
        ImageAlign = 16
        Border = 32
        TextEffect = 64
        Format = 128
        All = 255
    End Enum

    <Flags()> Public Enum TreeStyleFlags
        None = 0
        Lines = 1
        Symbols = 2
        ButtonBar = 4
        Leaf = 8
        Simple = Lines Or Symbols
        Complete = Lines Or Symbols Or ButtonBar
        SimpleLeaf = Simple Or Leaf
        CompleteLeaf = Complete Or Leaf
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    ''' <summary>グリッドそのものの枠の種類。</summary>
    Public Enum BorderStyleEnum
        None
        FixedSingle
        Fixed3D
        Light3D
        XpThemes
    End Enum

End Namespace
