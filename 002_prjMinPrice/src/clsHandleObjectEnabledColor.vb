''' <summary>
''' Enables or disables groups of WinForms controls and recolours them to look active or greyed out.
''' When it re-enables a control it puts back the colours it saved earlier. Init walks a container's
''' control tree once and copies each control's colours, or a C1FlexGrid's style colours, into two
''' parallel arrays keyed by a name string. SetEnabledChild then finds every control whose Parent is
''' a given container. It dispatches each one by the kind that GetObjectType returns to
''' SetEnabledControl or SetEnabledGrid. Those methods grey the control out, or reload the saved
''' colours and fall back to system colours if none were saved.
''' </summary>
Friend Class clsHandleObjectEnabledColor
''' <summary>
''' Row index into the first dimension of the colour table. meObjectColorPropertyEnd is a count
''' (13), not a stored property, so the rows run from 0 to 12.
''' </summary>
Private Enum menumObjectColorProperty
	meBackColor
	meBackColorBkg
	meBackColorFixed
	meBackColorSel
	meBackColorAlternate
	meBackColorFrozen
	meForeColor
	meForeColorFixed
	meForeColorSel
	meGridColor
	meGridColorFixed
	meTextStyle
	meTextStyleFixed
	meObjectColorPropertyEnd
End Enum

''' <summary>
''' Control kinds that GetObjectType returns. meDoNothing marks controls that SetEnabledChild does
''' not touch itself, though it may still search their children.
''' </summary>
Private Enum menumObjectType
	meTypeCheckBox
	meTypeCombo
	meTypeFrame
	meTypeLabel
	meTypeText
	meTypeVSGrid
	meTypeImageList
	meTypeCommandButton
	meTypeOption
	meTypeDTPicker
	meTypeUpDown
	meTypeTreeView
	meTypeLabelA
	meTypeListBox
	meTypeNumericUpDown
	meDoNothing
End Enum
''' <summary>
''' Lookup keys built as "Parent.Name" for plain controls or "Form.Name" for grids, each followed by
''' "." and the control name. Position i here matches column i of mcolorObjectColorProperty.
''' </summary>
Private msObjectName() As String
''' <summary>
''' Saved colours, indexed as (property row, control column). The control sits in the last dimension
''' because ReDim Preserve can only grow the last dimension.
''' </summary>
Private mcolorObjectColorProperty(,) As Object

	''' <summary>
	''' Changes only the controls whose Parent is ctrParent, wherever they sit in the form's tree.
	''' The scan starts at the form's top-level controls, and ctrParent itself is skipped.
	''' </summary>
	Public Sub SetEnabledChild(ByRef frmTarget As System.Windows.Forms.Form, ByRef ctrParent As Object, ByVal bEnabled As Boolean)
		
		' Any error resumes at the next statement. Exceptions raised inside
		' SetEnabledChildFindControls, which has no handler of its own, also land here and move on
		' to the next top-level control.
		On Error Resume Next 
		
		Dim bSet As Boolean
		Dim ctr As Object
		
		For Each ctr In frmTarget.Controls
			bSet = False
			' GetObjectType is called again in the Select below, so a control is classified twice
			' per visit.
			If GetObjectType(ctr) <> menumObjectType.meDoNothing Then
				If Not (ctr Is ctrParent) Then
					If ctr.Parent Is ctrParent Then
						Select Case GetObjectType(ctr)
							
							Case menumObjectType.meTypeFrame
								' For a GroupBox child, the recursive call rescans the whole form
								' for controls whose Parent is that GroupBox. Its children are
								' therefore switched before the GroupBox itself.
								SetEnabledChild(frmTarget, ctr, bEnabled)
								ctr.Enabled = bEnabled
								bSet = True
							' These kinds get their colours switched by SetEnabledControl, and
							' then Enabled is set again here.
							Case menumObjectType.meTypeCombo, menumObjectType.meTypeListBox, menumObjectType.meTypeNumericUpDown, menumObjectType.meTypeText, menumObjectType.meTypeOption
								SetEnabledControl(ctr, bEnabled)
								ctr.Enabled = bEnabled
								bSet = True
							' These kinds only have Enabled flipped, and their colours are left as
							' they are.
							Case menumObjectType.meTypeCheckBox, menumObjectType.meTypeCommandButton, menumObjectType.meTypeDTPicker, menumObjectType.meTypeUpDown, menumObjectType.meTypeTreeView
								ctr.Enabled = bEnabled
								bSet = True
							Case menumObjectType.meTypeLabel
								
								' Only Flat and Standard labels are recoloured. A label with
								' another FlatStyle leaves bSet False, so the code below may
								' search its children instead.
								If CType(ctr, System.Windows.Forms.Label).FlatStyle = System.Windows.Forms.FlatStyle.Flat Or CType(ctr, System.Windows.Forms.Label).FlatStyle = System.Windows.Forms.FlatStyle.Standard Then
									SetEnabledControl(ctr, bEnabled)
									bSet = True
								End If
							Case menumObjectType.meTypeVSGrid
								' The grid's recolouring and Enabled are set inside
								' SetEnabledGrid, and Enabled is assigned once more here.
								SetEnabledGrid(ctr, bEnabled)
								ctr.Enabled = bEnabled
								bSet = True
						End Select
					End If
				End If
			End If
			
			' Controls that were not handled, such as Panels, other containers and controls of a
			' different parent, are searched for descendants whose Parent is ctrParent.
			If Not bSet And ctr.Controls.Count > 0 Then
				SetEnabledChildFindControls(ctr, ctrParent, bEnabled)
			End If
		Next ctr
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Does the same work as SetEnabledChild one level down, over objTarget.Controls rather than
	''' the form. A GroupBox is handled by recursing into its own Controls, not by rescanning the
	''' form.
	''' </summary>
	Private Sub SetEnabledChildFindControls(ByRef objTarget As Object, ByRef ctrParent As Object, ByVal bEnabled As Boolean)
		
		Dim ctr As Object
		Dim bSet As Boolean
		
		For Each ctr In objTarget.Controls
			bSet = False
			If GetObjectType(ctr) <> menumObjectType.meDoNothing Then
				If Not (ctr Is ctrParent) Then
					If ctr.Parent Is ctrParent Then
						Select Case GetObjectType(ctr)
							Case menumObjectType.meTypeFrame
								' The GroupBox is passed as both the container to scan and the
								' required parent, so its direct children match.
								SetEnabledChildFindControls(ctr, ctr, bEnabled)
								ctr.Enabled = bEnabled
								bSet = True
							Case menumObjectType.meTypeCombo, menumObjectType.meTypeListBox, menumObjectType.meTypeNumericUpDown, menumObjectType.meTypeText, menumObjectType.meTypeOption
								SetEnabledControl(ctr, bEnabled)
								ctr.Enabled = bEnabled
								bSet = True
							Case menumObjectType.meTypeCheckBox, menumObjectType.meTypeCommandButton, menumObjectType.meTypeDTPicker, menumObjectType.meTypeUpDown, menumObjectType.meTypeTreeView
								ctr.Enabled = bEnabled
								bSet = True
							Case menumObjectType.meTypeLabel
								If CType(ctr, System.Windows.Forms.Label).FlatStyle = System.Windows.Forms.FlatStyle.Flat Or CType(ctr, System.Windows.Forms.Label).FlatStyle = System.Windows.Forms.FlatStyle.Standard Then
									SetEnabledControl(ctr, bEnabled)
									bSet = True
								End If
							Case menumObjectType.meTypeVSGrid
								SetEnabledGrid(ctr, bEnabled)
								ctr.Enabled = bEnabled
								bSet = True
						End Select
					End If
				End If
			End If
			
			' Keeps descending into containers that were not handled, still looking for children
			' of the original ctrParent.
			If Not bSet And ctr.Controls.Count > 0 Then
				SetEnabledChildFindControls(ctr, ctrParent, bEnabled)
			End If
		Next ctr
		
	End Sub

	''' <summary>
	''' When enabling, label, text, combo, option, lbl-named and list box controls reload their
	''' saved BackColor and ForeColor. If no entry was saved, or the control is of any other kind,
	''' they get Control and ControlText. Disabling always applies Control and GrayText.
	''' </summary>
	Public Sub SetEnabledControl(ByRef objTarget As Object, ByVal bEnabled As Boolean)
		
		On Error Resume Next 
		
		Dim bSet As Boolean
		Dim objControl As Object
		
		objControl = objTarget
		
		If bEnabled Then
			Select Case GetObjectType(objTarget)
				Case menumObjectType.meTypeLabel
					' LoadColorProperty returns True when it restored saved colours, so bSet
					' becomes True only when the system defaults are needed.
					bSet = Not LoadColorProperty(objTarget)
				Case menumObjectType.meTypeText
					bSet = Not LoadColorProperty(objTarget)
				Case menumObjectType.meTypeCombo
					bSet = Not LoadColorProperty(objTarget)
				Case menumObjectType.meTypeOption
					bSet = Not LoadColorProperty(objTarget)
				Case menumObjectType.meTypeLabelA
					bSet = Not LoadColorProperty(objTarget)
				Case menumObjectType.meTypeListBox
					bSet = Not LoadColorProperty(objTarget)
				Case Else
					bSet = True
			End Select
			
			If bSet Then
				objControl.BackColor = System.Drawing.SystemColors.Control
				objControl.ForeColor = System.Drawing.SystemColors.ControlText
			End If
			objControl.Enabled = True
		Else
			' The disabled look is the same for every kind: a Control-coloured background with
			' GrayText as the foreground.
			objControl.BackColor = System.Drawing.SystemColors.Control
			objControl.ForeColor = System.Drawing.SystemColors.GrayText
			objControl.Enabled = False
		End If
		
		objControl = Nothing
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Recolours all the grid styles that SaveGridColorProperty records, in either direction.
	''' Enabling prefers the saved styles, and disabling always applies a flat grey, inset-text
	''' look.
	''' </summary>
	Public Sub SetEnabledGrid(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal bEnabled As Boolean)
		
		On Error Resume Next 
		
		With gridTarget
			' BeginUpdate and EndUpdate bracket the many style assignments so the grid repaints
			' once rather than after each change.
			.BeginUpdate()
			If bEnabled Then
				'元々有効でない場合のみ色を戻す
				If Not LoadGridColorProperty(gridTarget) Then
					.Styles.Normal.BackColor = System.Drawing.SystemColors.Window
					.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
					.Styles.Fixed.BackColor = System.Drawing.SystemColors.Control
					.Styles.Highlight.BackColor = System.Drawing.SystemColors.Highlight
					.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
					.Styles.Frozen.BackColor = System.Drawing.SystemColors.Window
					.Styles.Normal.ForeColor = System.Drawing.SystemColors.WindowText
					.Styles.Fixed.ForeColor = System.Drawing.SystemColors.WindowText
					.Styles.Highlight.ForeColor = System.Drawing.SystemColors.HighlightText
					.Styles.Normal.Border.Color = System.Drawing.SystemColors.Control
					.Styles.Fixed.Border.Color = System.Drawing.SystemColors.Window
					.Styles.Normal.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
					.Styles.Fixed.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
				End If
				
				.Enabled = True
				
			Else
				
				' Every background becomes Control and the text GrayText, including the highlight
				' row, so a selection no longer shows while the grid is disabled.
				.Styles.Normal.BackColor = System.Drawing.SystemColors.Control
				.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
				.Styles.Fixed.BackColor = System.Drawing.SystemColors.Control
				.Styles.Highlight.BackColor = System.Drawing.SystemColors.Control
				.Styles.Alternate.BackColor = System.Drawing.SystemColors.Control
				.Styles.Frozen.BackColor = System.Drawing.SystemColors.Control
				.Styles.Normal.ForeColor = System.Drawing.SystemColors.GrayText
				.Styles.Fixed.ForeColor = System.Drawing.SystemColors.GrayText
				.Styles.Highlight.ForeColor = System.Drawing.SystemColors.GrayText
				.Styles.Normal.Border.Color = System.Drawing.SystemColors.Control
				.Styles.Fixed.Border.Color = System.Drawing.SystemColors.Control
				.Styles.Normal.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset
				.Styles.Fixed.TextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset
				.Enabled = False
			End If
			.EndUpdate()
		End With
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Records 13 style values for the grid under the key "FormName.GridName". An existing entry is
	''' overwritten, and a new key adds a column at the end of both arrays.
	''' </summary>
	Private Sub SaveGridColorProperty(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
		
		On Error Resume Next 
		Dim index As Integer
		Dim sName As String
		
		' A grid that is already disabled is not recorded, so its grey styles are never saved as
		' the colours to restore.
		If Not gridTarget.Enabled Then Exit Sub
		sName = gridTarget.FindForm.Name & "." & gridTarget.Name
		' If the loop finishes without a match, index ends at UBound + 1. For example, with UBound
		' 3 and no match, index is 4 and the new entry goes in column 4.
		For index = 0 To UBound(msObjectName)
			If msObjectName(index) = sName Then Exit For
		Next index
		' Both arrays grow together so the key at position i and the colour column i stay aligned.
		If index > UBound(msObjectName) Then
			ReDim Preserve msObjectName(index)
			ReDim Preserve mcolorObjectColorProperty(menumObjectColorProperty.meObjectColorPropertyEnd - 1, index)
			msObjectName(index) = sName
		End If
		With gridTarget
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColor, index) = .Styles.Normal.BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColorBkg, index) = .Styles.EmptyArea.BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColorFixed, index) = .Styles.Fixed.BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColorSel, index) = .Styles.Highlight.BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColorAlternate, index) = .Styles.Alternate.BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColorFrozen, index) = .Styles.Frozen.BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meForeColor, index) = .Styles.Normal.ForeColor
			mcolorObjectColorProperty(menumObjectColorProperty.meForeColorFixed, index) = .Styles.Fixed.ForeColor
			mcolorObjectColorProperty(menumObjectColorProperty.meForeColorSel, index) = .Styles.Highlight.ForeColor
			mcolorObjectColorProperty(menumObjectColorProperty.meGridColor, index) = .Styles.Normal.Border.Color
			mcolorObjectColorProperty(menumObjectColorProperty.meGridColorFixed, index) = .Styles.Fixed.Border.Color
			mcolorObjectColorProperty(menumObjectColorProperty.meTextStyle, index) = .Styles.Normal.TextEffect
			mcolorObjectColorProperty(menumObjectColorProperty.meTextStyleFixed, index) = .Styles.Fixed.TextEffect
		End With
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Returns True only if a saved entry exists for "FormName.GridName" and the grid was given
	''' those styles. It returns False without changing the grid when no entry is found.
	''' </summary>
	Private Function LoadGridColorProperty(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Boolean
		
		On Error Resume Next 
		Dim index As Integer
		Dim sName As String
		
		sName = gridTarget.FindForm.Name & "." & gridTarget.Name
		For index = 0 To UBound(msObjectName)
			If msObjectName(index) = sName Then Exit For
		Next index
		' An index within bounds means the loop exited early on a matching key.
		If index <= UBound(msObjectName) Then
			With gridTarget
				.Styles.Normal.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColor, index)
				.Styles.EmptyArea.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColorBkg, index)
				.Styles.Fixed.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColorFixed, index)
				.Styles.Highlight.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColorSel, index)
				.Styles.Alternate.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColorAlternate, index)
				.Styles.Frozen.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColorFrozen, index)
				.Styles.Normal.ForeColor = mcolorObjectColorProperty(menumObjectColorProperty.meForeColor, index)
				.Styles.Fixed.ForeColor = mcolorObjectColorProperty(menumObjectColorProperty.meForeColorFixed, index)
				.Styles.Highlight.ForeColor = mcolorObjectColorProperty(menumObjectColorProperty.meForeColorSel, index)
				.Styles.Normal.Border.Color = mcolorObjectColorProperty(menumObjectColorProperty.meGridColor, index)
				.Styles.Fixed.Border.Color = mcolorObjectColorProperty(menumObjectColorProperty.meGridColorFixed, index)
				.Styles.Normal.TextEffect = mcolorObjectColorProperty(menumObjectColorProperty.meTextStyle, index)
				.Styles.Fixed.TextEffect = mcolorObjectColorProperty(menumObjectColorProperty.meTextStyleFixed, index)
			End With
			LoadGridColorProperty = True
		Else
			LoadGridColorProperty = False
		End If
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Function
	
	''' <summary>
	''' Saves only the BackColor and ForeColor rows. The grid-only rows stay empty in this control's
	''' column.
	''' </summary>
	Private Sub SaveColorProperty(ByRef objTarget As Object)
		
		On Error Resume Next 
		Dim index As Integer
		Dim sName As String
		
		' The key uses the direct parent's name, not the form's, so controls with the same name
		' under different containers get separate entries.
		sName = objTarget.Parent.Name & "." & objTarget.Name
		If IsArray(objTarget) Then
			sName = sName & "." & objTarget.Index
		End If
		For index = 0 To UBound(msObjectName)
			If msObjectName(index) = sName Then Exit For
		Next index
		If index > UBound(msObjectName) Then
			ReDim Preserve msObjectName(index)
			ReDim Preserve mcolorObjectColorProperty(menumObjectColorProperty.meObjectColorPropertyEnd - 1, index)
			msObjectName(index) = sName
		End If
		With objTarget
			mcolorObjectColorProperty(menumObjectColorProperty.meBackColor, index) = .BackColor
			mcolorObjectColorProperty(menumObjectColorProperty.meForeColor, index) = .ForeColor
		End With
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Works as the mirror of SaveColorProperty, building the same key. It returns True after
	''' writing the saved BackColor and ForeColor back to the control, or False if nothing was
	''' saved.
	''' </summary>
	Private Function LoadColorProperty(ByRef objTarget As Object) As Boolean
		
		On Error Resume Next 
		Dim index As Integer
		Dim sName As String
		
		sName = objTarget.Parent.Name & "." & objTarget.Name
		If IsArray(objTarget) Then
			sName = sName & "." & objTarget.Index
		End If
		For index = 0 To UBound(msObjectName)
			If msObjectName(index) = sName Then Exit For
		Next index
		If index <= UBound(msObjectName) Then
			With objTarget
				.BackColor = mcolorObjectColorProperty(menumObjectColorProperty.meBackColor, index)
				.ForeColor = mcolorObjectColorProperty(menumObjectColorProperty.meForeColor, index)
			End With
			LoadColorProperty = True
		Else
			LoadColorProperty = False
		End If
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Function
	
	''' <summary>
	''' Must run before any control is disabled, so that the colours captured are the enabled ones.
	''' Calling it again throws away every earlier saved entry.
	''' </summary>
	Public Sub Init(ByRef objParent As Object)
		
		On Error Resume Next 
		
		' Each array is reset to a single unnamed slot 0, so the first saved control takes column
		' 1.
		ReDim msObjectName(0)
		ReDim mcolorObjectColorProperty(menumObjectColorProperty.meObjectColorPropertyEnd - 1, 0)
		
		Dim ctr As Object
		
		For Each ctr In objParent.Controls
			Init2(ctr)
		Next ctr
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Saves colours for each control kind that SetEnabledControl or SetEnabledGrid will later
	''' restore. It then recurses into every child collection regardless of the parent's kind, so
	''' controls inside Panels and GroupBoxes are covered too.
	''' </summary>
	Private Sub Init2(ByRef objTarget As Object)
		
		Select Case GetObjectType(objTarget)
			Case menumObjectType.meTypeLabel
				SaveColorProperty(objTarget)
			Case menumObjectType.meTypeText
				SaveColorProperty(objTarget)
			Case menumObjectType.meTypeCombo
				SaveColorProperty(objTarget)
			Case menumObjectType.meTypeOption
				SaveColorProperty(objTarget)
			' GroupBoxes and image lists store nothing, but their children are still visited
			' below.
			Case menumObjectType.meTypeFrame
			Case menumObjectType.meTypeVSGrid
				SaveGridColorProperty(objTarget)
			Case menumObjectType.meTypeImageList
			Case menumObjectType.meTypeLabelA
				SaveColorProperty(objTarget)
			Case menumObjectType.meTypeListBox
				SaveColorProperty(objTarget)
		End Select
		
		' Errors here, such as an object without a Controls collection, go to the On Error Resume
		' Next in Init.
		If objTarget.Controls.Count > 0 Then
			Dim ctr As Object
			For Each ctr In objTarget.Controls
				Init2(ctr)
			Next ctr
		End If
		
	End Sub
	
	''' <summary>
	''' Concrete WinForms and C1FlexGrid types are tested first. Name prefixes are checked only for
	''' objects that match none of those types, so a Label named "lblX" still counts as meTypeLabel.
	''' Only a non-Label control with such a name counts as meTypeLabelA.
	''' </summary>
	Private Function GetObjectType(ByRef objTarget As Object) As menumObjectType
		
		On Error Resume Next
		
		Dim objType As String
		
		' The name is lower-cased so the prefix tests below ignore case, for example "OptA"
		' matches "opt".
		objType = LCase(objTarget.Name)
		If TypeOf objTarget Is System.Windows.Forms.GroupBox Then
			GetObjectType = menumObjectType.meTypeFrame
		ElseIf TypeOf objTarget Is System.Windows.Forms.Label Then
			GetObjectType = menumObjectType.meTypeLabel
		ElseIf TypeOf objTarget Is System.Windows.Forms.TextBox Then
			GetObjectType = menumObjectType.meTypeText
		ElseIf TypeOf objTarget Is System.Windows.Forms.ComboBox Then
			GetObjectType = menumObjectType.meTypeCombo
		ElseIf TypeOf objTarget Is System.Windows.Forms.CheckBox Then
			GetObjectType = menumObjectType.meTypeCheckBox
		ElseIf TypeOf objTarget Is System.Windows.Forms.Button Then
			GetObjectType = menumObjectType.meTypeCommandButton
		ElseIf TypeOf objTarget Is System.Windows.Forms.RadioButton Then
			GetObjectType = menumObjectType.meTypeOption
		ElseIf TypeOf objTarget Is System.Windows.Forms.Panel Then
			' Panels and PictureBoxes are not changed directly, though SetEnabledChild still
			' searches inside them.
			GetObjectType = menumObjectType.meDoNothing
		ElseIf TypeOf objTarget Is System.Windows.Forms.PictureBox Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf TypeOf objTarget Is System.Windows.Forms.TreeView Then
			GetObjectType = menumObjectType.meTypeTreeView
		ElseIf TypeOf objTarget Is System.Windows.Forms.ListBox Then
			GetObjectType = menumObjectType.meTypeListBox
		ElseIf TypeOf objTarget Is System.Windows.Forms.NumericUpDown Then
			GetObjectType = menumObjectType.meTypeNumericUpDown
		ElseIf TypeOf objTarget Is System.Windows.Forms.ImageList Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf TypeOf objTarget Is System.Windows.Forms.DateTimePicker Then
			GetObjectType = menumObjectType.meTypeDTPicker
		ElseIf TypeOf objTarget Is C1.Win.C1FlexGrid.C1FlexGrid Then
			GetObjectType = menumObjectType.meTypeVSGrid
		ElseIf Left(objType, 3) = "dlg" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "vst" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "vsi" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "web" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "lin" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "tre" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "lbl" Then
			GetObjectType = menumObjectType.meTypeLabelA
		ElseIf Left(objType, 3) = "mnu" Then
			GetObjectType = menumObjectType.meDoNothing
		ElseIf Left(objType, 3) = "opt" Then
			GetObjectType = menumObjectType.meTypeOption
		ElseIf objType.Length > 0 Then
			GetObjectType = menumObjectType.meDoNothing
		End If
		
		If Err.Number Then
			Err.Clear()
		End If
		
	End Function
	
	''' <summary>
	''' Creates the same one-slot tables as Init, so the save and load lookups work even before Init
	''' has run.
	''' </summary>
	Public Sub New()
		ReDim msObjectName(0)
		ReDim mcolorObjectColorProperty(menumObjectColorProperty.meObjectColorPropertyEnd - 1, 0)
	End Sub
End Class
