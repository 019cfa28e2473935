' Microsoft.VisualBasic.Compatibility (VB6) の代わり (stand-in): VB6 のコントロール配列
' (ButtonArray, LabelArray, TextBoxArray, ComboBoxArray, CheckBoxArray, RadioButtonArray, GroupBoxArray, PanelArray)。
' デザイナが New XxxArray(components) で作り SetIndex で番号を付ける。番号を付けた時にそのコントロールの
' イベントを配列のイベントへつなぐので、フォームの Handles arr.Click には押されたコントロールが sender で届く。
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mItems As New SortedDictionary(Of Short, T)
        Private ReadOnly mIndexes As New Dictionary(Of T, Short)

        Protected Sub New(ByVal Container As IContainer)
            If Container IsNot Nothing Then Container.Add(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return mItems(Index)
            End Get
        End Property

        ''' <summary>コントロールに番号を付ける (初めての時はイベントをつなぐ)。</summary>
        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            Dim nOld As Short
            If mIndexes.TryGetValue(o, nOld) Then
                mItems.Remove(nOld)
            Else
                HookUpControlEvents(o)
            End If
            mItems(Index) = o
            mIndexes(o) = Index
        End Sub

        Public Function GetIndex(ByVal o As T) As Short
            Return mIndexes(o)
        End Function

        Public ReadOnly Property Count() As Short
            Get
                Return CShort(mItems.Count)
            End Get
        End Property

        ''' <summary>いちばん大きい番号 (空なら -1)。</summary>
        Public Function UBound() As Short
            If mItems.Count = 0 Then Return -1
            Return mItems.Keys.Max()
        End Function

        ''' <summary>
        ''' Does nothing in the base; the Button, ComboBox, CheckBox and TextBox arrays below
        ''' forward one event each, and the Label, RadioButton, GroupBox and Panel arrays forward
        ''' none, whereas the library's VB6 control arrays raise most events of their control type.
        ''' </summary>
        Protected Overridable Sub HookUpControlEvents(ByVal o As T)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ButtonArray
        Inherits BaseControlArray(Of Button)
        Public Event Click As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUpControlEvents(ByVal o As Button)
            AddHandler o.Click, AddressOf OnClick
        End Sub

        Private Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub
    End Class

    Public Class ComboBoxArray
        Inherits BaseControlArray(Of ComboBox)
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUpControlEvents(ByVal o As ComboBox)
            AddHandler o.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        End Sub

        Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent SelectedIndexChanged(sender, e)
        End Sub
    End Class

    Public Class CheckBoxArray
        Inherits BaseControlArray(Of CheckBox)
        Public Event CheckStateChanged As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUpControlEvents(ByVal o As CheckBox)
            AddHandler o.CheckStateChanged, AddressOf OnCheckStateChanged
        End Sub

        Private Sub OnCheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent CheckStateChanged(sender, e)
        End Sub
    End Class

    Public Class TextBoxArray
        Inherits BaseControlArray(Of TextBox)
        Public Event Enter As EventHandler

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub HookUpControlEvents(ByVal o As TextBox)
            AddHandler o.Enter, AddressOf OnEnter
        End Sub

        Private Sub OnEnter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Enter(sender, e)
        End Sub
    End Class

    Public Class LabelArray
        Inherits BaseControlArray(Of Label)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class RadioButtonArray
        Inherits BaseControlArray(Of RadioButton)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class GroupBoxArray
        Inherits BaseControlArray(Of GroupBox)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class PanelArray
        Inherits BaseControlArray(Of Panel)
        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class
End Namespace
