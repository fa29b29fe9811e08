Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmExternalRecipientsContentSelector
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not from the finalizer. The
            ' container is Nothing when the designer created no components, so the check avoids a
            ' null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' MyBase.Dispose sits in Finally so the base form still releases its window handle and
            ' controls even if disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from other code in the same assembly, and WithEvents
    ''' lets handlers declared with Handles clauses attach to them. Reassigning one of these fields
    ''' moves its handlers to the new control, and while a field is Nothing no handler runs.
    ''' </summary>
    Friend WithEvents btnSend As Button
    Friend WithEvents rdbRemark As RadioButton
    Friend WithEvents rdbWarning As RadioButton
    ''' <summary>
    ''' An ErrorProvider shows an error icon beside whichever control it is given an error for,
    ''' instead of blocking input with a message box.
    ''' </summary>
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lnkHelp As HelpLink
    Friend WithEvents rdbResolveMessage As RadioButton
    Friend WithEvents rdbStatusUpdate As RadioButton
    Friend WithEvents tlpContentSelection As TableLayoutPanel
    Friend WithEvents dgvSelection As GuidKeyDataGridView
    Friend WithEvents flpRemarkFragmentSelection As FlowLayoutPanel
    Friend WithEvents tlpConent As TableLayoutPanel
    ''' <summary>
    ''' The type is fully qualified so the name resolves to the PRIRADEX.Utils.UI.Forms list view
    ''' rather than the Windows Forms ListView of the same name.
    ''' </summary>
    Friend WithEvents lvwRemarks As PRIRADEX.Utils.UI.Forms.ListView
    Friend WithEvents clmRemarkReason As ColumnHeader
    Friend WithEvents clmRecipients As ColumnHeader
    Friend WithEvents clmSelectedContent As ColumnHeader
    Friend WithEvents imlRemarks As ImageList
    Friend WithEvents tlpRemarks As TableLayoutPanel
    Friend WithEvents lvwRecipients As PRIRADEX.Utils.UI.Forms.ListView
    Friend WithEvents clmRecipient As ColumnHeader
    Friend WithEvents clmAlreadyReceived As ColumnHeader
    Friend WithEvents frpMain As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents frpRecipients As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents frpSelection As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents tlpRecipients As TableLayoutPanel
    Friend WithEvents tspRecipients As EnhancedToolStrip
    Friend WithEvents tmiPreview As ToolStripButton
    Friend WithEvents tmiDetails As ToolStripButton
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents tmrDeselectionDelay As System.Windows.Forms.Timer
    ''' <summary>
    ''' An image column draws one picture per row, so the type column holds images rather than text.
    ''' </summary>
    Friend WithEvents clmType As DataGridViewImageColumn
    Friend WithEvents clmObject As DataGridViewTextBoxColumn
    Friend WithEvents clmTimeValue As DataGridViewTextBoxColumn
    Friend WithEvents clmMessage As DataGridViewTextBoxColumn
    Friend WithEvents clmTime As DataGridViewTextBoxColumn
    Friend WithEvents tmiRemoveRecipient As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents pnlRemarks As Panel
    Friend WithEvents lblNoRemarks As Label
    Friend WithEvents lblSelectionTitle As Label
    Friend WithEvents lblSelectionDesc As Label
    Friend WithEvents frpContentSelectionSeparator As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents lblRecipientDesc As Label
    Friend WithEvents clmRemarkLastModified As ColumnHeader
    Friend WithEvents imlRecipientTypes As ImageList
    ''' <summary>
    ''' A drop-down button opens its menu items when clicked, so adding a recipient first means
    ''' choosing the e-mail or Microsoft Teams entry below it.
    ''' </summary>
    Friend WithEvents tmiAddRecipient As ToolStripDropDownButton
    Friend WithEvents tmiAddEmailRecipient As ToolStripMenuItem
    Friend WithEvents tmiAddMicrosoftTeamsRecipient As ToolStripMenuItem
    Friend WithEvents tlpFormActions As TableLayoutPanel
    Friend WithEvents tlpIncompleteMailSettings As TableLayoutPanel
    Friend WithEvents pbxIncompleteEmailSettings As PictureBox
    Friend WithEvents lblIncompleteEmailSettingsCaption As Label
    Friend WithEvents lblIncompleteEmailSettings As Label
    Friend WithEvents lnkIncompleteEmailSettings As LinkLabel
    Friend WithEvents frpIncompleteEmailSettings As PRIRADEX.Utils.UI.Forms.FramePanel
    Friend WithEvents pbxClose As PictureBox
    ''' <summary>
    ''' A split container holds two panels divided by a bar the user can drag.
    ''' </summary>
    Friend WithEvents spcContent As SplitContainer

    ''' <summary>
    ''' Image lists look images up by string key, so this key must match the key under which the
    ''' image was added.
    ''' </summary>
    Private Const ImageKeyWarning As String = "Warning"

    ''' <summary>
    ''' ReadOnly fixes only the dictionary reference, which has no initializer and stays Nothing
    ''' unless a constructor assigns it; its entries can still be added or removed. Keys are Guids,
    ''' so Add throws on a duplicate Guid and the indexer throws KeyNotFoundException for a missing
    ''' one.
    ''' </summary>
    Private ReadOnly _remarks As Dictionary(Of Guid, Remark)
    Private _selectedRemark As Remark
    ''' <summary>
    ''' Being ReadOnly, this flag can only be set while the form is being constructed and otherwise
    ''' keeps its default of False.
    ''' </summary>
    Private ReadOnly _isTeamsPreviewConfigured As Boolean
    ''' <summary>
    ''' Starts as False, and stays False until some code sets it.
    ''' </summary>
    Private _hasErrorWhileNotifyingExternalRecipients As Boolean
    ''' <summary>
    ''' Holds Nothing until a loading form is assigned, so code using it must check for Nothing
    ''' first.
    ''' </summary>
    Private _loadingForm As frmLoading

    ''' <summary>
    ''' This dictionary has no initializer and is not ReadOnly, so it is Nothing until assigned and
    ''' can be replaced later. Its entries are keyed by Guid in the same way as the remarks
    ''' dictionary.
    ''' </summary>
    Private _exportedExternalFragmentsDataPerRemarkGroup As Dictionary(Of Guid, ExportedExternalFragmentsRemarkGroup)
End Class
