' Declares shared WPF RoutedCommand instances, grouped by owner class, for taking over existing
' text and for adding, editing, removing, opening and copying variables and hyperlinks. Each
' command is created once per class, with a display name and its owner type, and then handed out
' through a read-only shared property. A RoutedCommand carries no logic of its own. Executing one
' raises routed events that a CommandBinding somewhere in the element tree must handle.
Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Exposes one command, which controls bind to through the SelectExistingText property.
''' </summary>
Public Class SelectExistingTextCommands

    ''' <summary>
    ''' The first argument becomes the command's Name and the second its OwnerType. The two together
    ''' identify the command.
    ''' </summary>
    Private Shared _selectExistingText As RoutedCommand = New RoutedCommand("Bestehenden Text übernehmen...", GetType(SelectExistingTextCommands))

    Public Shared ReadOnly Property SelectExistingText() As RoutedCommand
        Get
            Return _selectExistingText
        End Get
    End Property

End Class

''' <summary>
''' Groups the add, edit and remove commands for variables so that menus and handlers share the same
''' instances.
''' </summary>
Public Class VariableCommands

    Private Shared _addVariable As RoutedCommand = New RoutedCommand("Variable hinzufügen...", GetType(VariableCommands))
    Public Shared ReadOnly Property AddVariable() As RoutedCommand
        Get
            Return _addVariable
        End Get
    End Property

    Private Shared _editVariable As RoutedCommand = New RoutedCommand("Variable bearbeiten...", GetType(VariableCommands))
    Public Shared ReadOnly Property EditVariable() As RoutedCommand
        Get
            Return _editVariable
        End Get
    End Property

    ''' <summary>
    ''' The name has no trailing ellipsis, unlike add and edit, because the command does not open a
    ''' further dialog.
    ''' </summary>
    Private Shared _removeVariable As RoutedCommand = New RoutedCommand("Variable löschen", GetType(VariableCommands))
    Public Shared ReadOnly Property RemoveVariable() As RoutedCommand
        Get
            Return _removeVariable
        End Get
    End Property

End Class

#Region "Hyperlink"

''' <summary>
''' Groups the five hyperlink commands. Each is a separate instance, so a CommandBinding has to be
''' registered for each one it should handle.
''' </summary>
Public Class HyperlinkCommands

    Private Shared _addHyperlink As RoutedCommand = New RoutedCommand("Hyperlink hinzufügen...", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property AddHyperlink() As RoutedCommand
        Get
            Return _addHyperlink
        End Get
    End Property

    Private Shared _editHyperlink As RoutedCommand = New RoutedCommand("Hyperlink bearbeiten...", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property EditHyperlink() As RoutedCommand
        Get
            Return _editHyperlink
        End Get
    End Property

    ''' <summary>
    ''' Open and copy act on an existing hyperlink, so their handlers decide through CanExecute
    ''' whether one is present.
    ''' </summary>
    Private Shared _openHyperlink As RoutedCommand = New RoutedCommand("Hyperlink öffnen", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property OpenHyperlink() As RoutedCommand
        Get
            Return _openHyperlink
        End Get
    End Property

    Private Shared _copyHyperlink As RoutedCommand = New RoutedCommand("Hyperlink kopieren", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property CopyHyperlink() As RoutedCommand
        Get
            Return _copyHyperlink
        End Get
    End Property

    Private Shared _deleteHyperlink As RoutedCommand = New RoutedCommand("Hyperlink löschen", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property DeleteHyperlink() As RoutedCommand
        Get
            Return _deleteHyperlink
        End Get
    End Property

End Class

#End Region
