''' <summary>
''' Holds the state for a rich text box and its action commands: whether editing is allowed, the
''' captions for undo, redo, cut, copy and paste, and three optional action groups (hyperlink,
''' select-existing-text and variable). Each group has a visibility flag and caption texts, and the
''' hyperlink and variable groups also have enable flags. Every property keeps its value in a
''' private backing field and routes writes through the inherited NotifyIf, passing an inequality
''' test, the assignment and the property name. The constructor fills the flags and captions in one
''' pass through those same setters, and leaves the Can flags to be assigned afterwards. No property
''' reads or changes another, so the owner of the view model decides how they relate.
''' </summary>
Public Class RichTextBoxWithActionsViewModel
	Inherits BaseNotifyProperty

	Public Property IsReadOnly As Boolean
		Get
			Return Me._isReadOnly
		End Get
		Set
			' The inequality test and the assignment reach NotifyIf separately, so whether the
			' field is written and the change announced depends on that test. Setting the value it
			' already holds gives False, for example True over True.
			Me.NotifyIf(Value <> Me._isReadOnly,
			Sub()
				Me._isReadOnly = Value
			End Sub, NameOf(Me.IsReadOnly))
		End Set
	End Property
	Private _isReadOnly As Boolean

	Public Property UndoText() As String
		Get
			Return _undoText
		End Get
		Set
			' VB string comparison treats Nothing and an empty string as equal, so moving UndoText
			' from Nothing to an empty string gives a False test. Under the default binary
			' comparison, a change only in letter case, such as undo to Undo, gives True. The same
			' holds for every caption property in this class.
			Me.NotifyIf(Value <> _undoText,
		Sub()
			_undoText = Value
		End Sub, NameOf(UndoText))
		End Set
	End Property
	Private _undoText As String

	Public Property RedoText() As String
		Get
			Return _redoText
		End Get
		Set
			Me.NotifyIf(Value <> _redoText,
		Sub()
			_redoText = Value
		End Sub, NameOf(RedoText))
		End Set
	End Property
	Private _redoText As String

	Public Property CutText() As String
		Get
			Return _cutText
		End Get
		Set
			Me.NotifyIf(Value <> _cutText,
		Sub()
			_cutText = Value
		End Sub, NameOf(CutText))
		End Set
	End Property
	Private _cutText As String

	Public Property CopyText() As String
		Get
			Return _copyText
		End Get
		Set
			Me.NotifyIf(Value <> _copyText,
		Sub()
			_copyText = Value
		End Sub, NameOf(CopyText))
		End Set
	End Property
	Private _copyText As String

	Public Property PasteText() As String
		Get
			Return _pasteText
		End Get
		Set
			Me.NotifyIf(Value <> _pasteText,
		Sub()
			_pasteText = Value
		End Sub, NameOf(PasteText))
		End Set
	End Property
	Private _pasteText As String


	''' <summary>
	''' Visibility flag for the hyperlink group; the captions and Can flags below are separate
	''' properties, so changing this flag neither clears nor disables them.
	''' </summary>
	Public Property ShowHyperlinkActions As Boolean
		Get
			Return Me._showHyperlinkActions
		End Get
		Set
			Me.NotifyIf(Value <> Me._showHyperlinkActions,
			Sub()
				Me._showHyperlinkActions = Value
			End Sub,
			NameOf(Me.ShowHyperlinkActions))
		End Set
	End Property
	Private _showHyperlinkActions As Boolean

	Public Property HyperlinkCaption As String
		Get
			Return Me._hyperlinkCaption
		End Get
		Set
			Me.NotifyIf(Value <> Me._hyperlinkCaption,
			Sub()
				Me._hyperlinkCaption = Value
			End Sub,
			NameOf(Me.HyperlinkCaption))
		End Set
	End Property
	''' <summary>
	''' Unlike the other captions, this field starts with a value, but the constructor then writes
	''' hyperlinkCaption through the setter. The test there is True for any other argument, Nothing
	''' included, so the default is kept for certain only when the argument is that same string.
	''' </summary>
	Private _hyperlinkCaption As String = "Hyperlink"

	Public Property AddHyperlinkText As String
		Get
			Return Me._addHyperlinkText
		End Get
		Set
			Me.NotifyIf(Value <> Me._addHyperlinkText,
			Sub()
				Me._addHyperlinkText = Value
			End Sub,
			NameOf(Me.AddHyperlinkText))
		End Set
	End Property
	Private _addHyperlinkText As String

	Public Property EditHyperlinkText As String
		Get
			Return Me._editHyperlinkText
		End Get
		Set
			Me.NotifyIf(Value <> Me._editHyperlinkText,
			Sub()
				Me._editHyperlinkText = Value
			End Sub,
			NameOf(Me.EditHyperlinkText))
		End Set
	End Property
	Private _editHyperlinkText As String

	Public Property CopyHyperlinkText As String
		Get
			Return Me._copyHyperlinkText
		End Get
		Set
			Me.NotifyIf(Value <> Me._copyHyperlinkText,
			Sub()
				Me._copyHyperlinkText = Value
			End Sub,
			NameOf(Me.CopyHyperlinkText))
		End Set
	End Property
	Private _copyHyperlinkText As String

	Public Property OpenHyperlinkText As String
		Get
			Return Me._openHyperlinkText
		End Get
		Set
			Me.NotifyIf(Value <> Me._openHyperlinkText,
			Sub()
				Me._openHyperlinkText = Value
			End Sub,
			NameOf(Me.OpenHyperlinkText))
		End Set
	End Property
	Private _openHyperlinkText As String

	Public Property RemoveHyperlinkText As String
		Get
			Return Me._removeHyperlinkText
		End Get
		Set
			Me.NotifyIf(Value <> Me._removeHyperlinkText,
			Sub()
				Me._removeHyperlinkText = Value
			End Sub,
			NameOf(Me.RemoveHyperlinkText))
		End Set
	End Property
	Private _removeHyperlinkText As String


	Public Property ShowSelectExistingTextAction As Boolean
		Get
			Return Me._showSelectExistingTextAction
		End Get
		Set
			Me.NotifyIf(Value <> Me._showSelectExistingTextAction,
			Sub()
				Me._showSelectExistingTextAction = Value
			End Sub,
			NameOf(Me.ShowSelectExistingTextAction))
		End Set
	End Property
	Private _showSelectExistingTextAction As Boolean

	Public Property SelectExistingTextText As String
		Get
			Return Me._selectExistingTextText
		End Get
		Set
			Me.NotifyIf(Value <> Me._selectExistingTextText,
			Sub()
				Me._selectExistingTextText = Value
			End Sub,
			NameOf(Me.SelectExistingTextText))
		End Set
	End Property
	Private _selectExistingTextText As String


	''' <summary>
	''' Visibility flag for the variable group, which has its own caption, add, edit and remove
	''' texts and Can flags below.
	''' </summary>
	Public Property ShowVariableActions As Boolean
		Get
			Return Me._showVariableActions
		End Get
		Set
			Me.NotifyIf(Value <> Me._showVariableActions,
			Sub()
				Me._showVariableActions = Value
			End Sub,
			NameOf(Me.ShowVariableActions))
		End Set
	End Property
	Private _showVariableActions As Boolean

	Public Property VariableCaptionText As String
		Get
			Return Me._variableCaptionText
		End Get
		Set
			Me.NotifyIf(Value <> Me._variableCaptionText,
			Sub()
				Me._variableCaptionText = Value
			End Sub,
			NameOf(Me.VariableCaptionText))
		End Set
	End Property
	Private _variableCaptionText As String

	Public Property AddVariableText As String
		Get
			Return Me._addVariableText
		End Get
		Set
			Me.NotifyIf(Value <> Me._addVariableText,
			Sub()
				Me._addVariableText = Value
			End Sub,
			NameOf(Me.AddVariableText))
		End Set
	End Property
	Private _addVariableText As String

	Public Property EditVariableText As String
		Get
			Return Me._editVariableText
		End Get
		Set
			Me.NotifyIf(Value <> Me._editVariableText,
			Sub()
				Me._editVariableText = Value
			End Sub,
			NameOf(Me.EditVariableText))
		End Set
	End Property
	Private _editVariableText As String

	Public Property RemoveVariableText As String
		Get
			Return Me._removeVariableText
		End Get
		Set
			Me.NotifyIf(Value <> Me._removeVariableText,
			Sub()
				Me._removeVariableText = Value
			End Sub,
			NameOf(Me.RemoveVariableText))
		End Set
	End Property
	Private _removeVariableText As String


	''' <summary>
	''' CanAddHyperlink and the Can flags after it are not constructor parameters, so each starts at
	''' False and keeps it until a caller sets it; assigning False first gives a False test.
	''' </summary>
	Public Property CanAddHyperlink As Boolean
		Get
			Return Me._canAddHyperlink
		End Get
		Set
			Me.NotifyIf(Value <> Me._canAddHyperlink,
			Sub()
				Me._canAddHyperlink = Value
			End Sub,
			NameOf(Me.CanAddHyperlink))
		End Set
	End Property
	Private _canAddHyperlink As Boolean

	Public Property CanEditHyperlink As Boolean
		Get
			Return Me._canEditHyperlink
		End Get
		Set
			Me.NotifyIf(Value <> Me._canEditHyperlink,
			Sub()
				Me._canEditHyperlink = Value
			End Sub,
			NameOf(Me.CanEditHyperlink))
		End Set
	End Property
	Private _canEditHyperlink As Boolean

	Public Property CanOpenHyperlink As Boolean
		Get
			Return Me._canOpenHyperlink
		End Get
		Set
			Me.NotifyIf(Value <> Me._canOpenHyperlink,
			Sub()
				Me._canOpenHyperlink = Value
			End Sub,
			NameOf(Me.CanOpenHyperlink))
		End Set
	End Property
	Private _canOpenHyperlink As Boolean

	Public Property CanCopyHyperlink As Boolean
		Get
			Return Me._canCopyHyperlink
		End Get
		Set
			Me.NotifyIf(Value <> Me._canCopyHyperlink,
			Sub()
				Me._canCopyHyperlink = Value
			End Sub,
			NameOf(Me.CanCopyHyperlink))
		End Set
	End Property
	Private _canCopyHyperlink As Boolean

	Public Property CanRemoveHyperlink As Boolean
		Get
			Return Me._canRemoveHyperlink
		End Get
		Set
			Me.NotifyIf(Value <> Me._canRemoveHyperlink,
			Sub()
				Me._canRemoveHyperlink = Value
			End Sub,
			NameOf(Me.CanRemoveHyperlink))
		End Set
	End Property
	Private _canRemoveHyperlink As Boolean


	''' <summary>
	''' The variable Can flags follow the same rule as the hyperlink ones: False at construction and
	''' independent of ShowVariableActions.
	''' </summary>
	Public Property CanAddVariable As Boolean
		Get
			Return Me._canAddVariable
		End Get
		Set
			Me.NotifyIf(Value <> Me._canAddVariable,
			Sub()
				Me._canAddVariable = Value
			End Sub,
			NameOf(Me.CanAddVariable))
		End Set
	End Property
	Private _canAddVariable As Boolean

	Public Property CanEditVariable As Boolean
		Get
			Return Me._canEditVariable
		End Get
		Set
			Me.NotifyIf(Value <> Me._canEditVariable,
			Sub()
				Me._canEditVariable = Value
			End Sub,
			NameOf(Me.CanEditVariable))
		End Set
	End Property
	Private _canEditVariable As Boolean

	Public Property CanRemoveVariable As Boolean
		Get
			Return Me._canRemoveVariable
		End Get
		Set
			Me.NotifyIf(Value <> Me._canRemoveVariable,
			Sub()
				Me._canRemoveVariable = Value
			End Sub,
			NameOf(Me.CanRemoveVariable))
		End Set
	End Property
	Private _canRemoveVariable As Boolean

	''' <summary>
	''' Takes the twenty state values in the order the properties are declared and assigns them
	''' through the public setters rather than the fields. Each assignment therefore goes through
	''' NotifyIf just as a later change would.
	''' </summary>
	Public Sub New(
		isReadOnly As Boolean,
		undoText As String,
		redoText As String,
		cutText As String,
		copyText As String,
		pasteText As String,
		showHyperlinkActions As Boolean,
		hyperlinkCaption As String,
		addHyperlinkText As String,
		editHyperlinkText As String,
		copyHyperlinkText As String,
		openHyperlinkText As String,
		removeHyperlinkText As String,
		showSelectExistingTextAction As Boolean,
		selectExistingTextText As String,
		showVariableActions As Boolean,
		variableCaption As String,
		addVariableText As String,
		editVariableText As String,
		removeVariableText As String
	)

		' Fields start at their defaults, False or Nothing. An argument equal to that default, or
		' an empty string for a caption, gives a False test in its setter.
		Me.IsReadOnly = isReadOnly
		Me.UndoText = undoText
		Me.RedoText = redoText
		Me.CutText = cutText
		Me.CopyText = copyText
		Me.PasteText = pasteText
		Me.ShowHyperlinkActions = showHyperlinkActions
		Me.HyperlinkCaption = hyperlinkCaption
		Me.AddHyperlinkText = addHyperlinkText
		Me.EditHyperlinkText = editHyperlinkText
		Me.CopyHyperlinkText = copyHyperlinkText
		Me.OpenHyperlinkText = openHyperlinkText
		Me.RemoveHyperlinkText = removeHyperlinkText
		Me.ShowSelectExistingTextAction = showSelectExistingTextAction
		Me.SelectExistingTextText = selectExistingTextText
		Me.ShowVariableActions = showVariableActions
		' The parameter named variableCaption feeds VariableCaptionText.
		Me.VariableCaptionText = variableCaption
		Me.AddVariableText = addVariableText
		Me.EditVariableText = editVariableText
		Me.RemoveVariableText = removeVariableText
	End Sub

End Class
