Imports System.ComponentModel
Imports System.Windows.Input

''' <summary>
''' Bindings match these commands by instance, not by their German name text. Each property must
''' therefore keep returning the same shared object.
''' </summary>
Public Class HyperlinkCommands
    'The commands themselves
    Private Shared _addHyperlink As New RoutedCommand("Hyperlink hinzufügen...", GetType(HyperlinkCommands))
    ''' <summary>
    ''' Only a getter is exposed, so callers cannot swap the command; the RoutedCommand carries no
    ''' handler and does nothing until a CommandBinding for it is found along the element route.
    ''' </summary>
    Public Shared ReadOnly Property AddHyperlink() As RoutedCommand
        Get
            Return _addHyperlink
        End Get
    End Property

    ''' <summary>
    ''' Like the other four, this command is created with no input gestures, so it has no keyboard
    ''' shortcut of its own.
    ''' </summary>
    Private Shared _editHyperlink As New RoutedCommand("Hyperlink bearbeiten...", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property EditHyperlink() As RoutedCommand
        Get
            Return _editHyperlink
        End Get
    End Property

    Private Shared _openHyperlink As New RoutedCommand("Hyperlink öffnen", GetType(HyperlinkCommands))
    ''' <summary>
    ''' GetType(HyperlinkCommands) names this class as the owner type of each of the five commands.
    ''' </summary>
    Public Shared ReadOnly Property OpenHyperlink() As RoutedCommand
        Get
            Return _openHyperlink
        End Get
    End Property

    Private Shared _copyHyperlink As New RoutedCommand("Hyperlink kopieren", GetType(HyperlinkCommands))
    ''' <summary>
    ''' The shared fields are set once, when the class is first used, and nothing in this class
    ''' assigns them again.
    ''' </summary>
    Public Shared ReadOnly Property CopyHyperlink() As RoutedCommand
        Get
            Return _copyHyperlink
        End Get
    End Property

    Private Shared _deleteHyperlink As New RoutedCommand("Hyperlink löschen", GetType(HyperlinkCommands))
    Public Shared ReadOnly Property DeleteHyperlink() As RoutedCommand
        Get
            Return _deleteHyperlink
        End Get
    End Property
End Class
