' Declares the control fields and private state of a Windows Forms dialog for a MobileRemark. The
' layout uses nested TableLayoutPanels for each tab. It has bar charts each paired with an
' AsyncRefreshButton, grid columns for registration options and categories, and settings controls
' for the resolve message. The controls are Friend WithEvents, so handlers elsewhere in the
' partial class can attach with Handles clauses, and reassigning a field moves those handlers to
' the new control. The private fields hold per-instance state shared across the partial class,
' such as the edit mode, current culture, default callout colors, tag selector and the initial and
' current remark.
#Region "Imports statements"
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms
#End Region


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMobileRemark
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds the designer's component container; it stays Nothing until something assigns it.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	Friend WithEvents tmiCodeAddItem As ToolStripMenuItem
	Friend WithEvents lblExternalId As Label
	Friend WithEvents txtExternalId As EnhancedTextBox
	Friend WithEvents lblOriginHeader As Label
	Friend WithEvents lblOrigin As Label
	Friend WithEvents btnSaveAndPublish As Button
	Friend WithEvents tsmTitleMessageTypes As ToolStripMenuItem
	Friend WithEvents tsmTitleRestrictions As ToolStripMenuItem
	Friend WithEvents tlpTabCommonContent As TableLayoutPanel
	Friend WithEvents bclRemarkImpact As BarChartWithLegend
	Friend WithEvents tlpTabAppearanceContent As TableLayoutPanel
	Friend WithEvents tlpTabStatusUpdatesContent As TableLayoutPanel
	Friend WithEvents bclStatusUpdateImpact As BarChartWithLegend
	Friend WithEvents tlpTabResolveMessageContent As TableLayoutPanel
	Friend WithEvents bclResolveMessageImpact As BarChartWithLegend
	Friend WithEvents tlpTabCategoriesContent As TableLayoutPanel
	Friend WithEvents tlpTabRegistrationOptionsContent As TableLayoutPanel
	Friend WithEvents tlpTabExtendedContent As TableLayoutPanel
	Friend WithEvents tlpTabExtendedContentLeft As TableLayoutPanel
	Friend WithEvents tlpTabExtendedContentRight As TableLayoutPanel
	Friend WithEvents tlpMain As TableLayoutPanel
	Friend WithEvents tlpFormActions As TableLayoutPanel
	Friend WithEvents tlpRemarkImpact As TableLayoutPanel
	Friend WithEvents arbRemarkImpactRefresh As AsyncRefreshButton
	Friend WithEvents tlpStatusUpdateImpact As TableLayoutPanel
	Friend WithEvents arbStatusUpdateImpactRefresh As AsyncRefreshButton
	Friend WithEvents tlpResolveMessageImpact As TableLayoutPanel
	Friend WithEvents arbResolveMessageImpactRefresh As AsyncRefreshButton
	Friend WithEvents lblTags As Label
	Friend WithEvents flpTags As FlowLayoutPanel
	Friend WithEvents btnAddTag As ImageButton
	Friend WithEvents clmRegistrationOptionTypeImage As DataGridViewImageColumn
	Friend WithEvents clmRegistrationOptionCaption As DataGridViewTextBoxColumn
	Friend WithEvents clmRegistrationOptionRemarkGroup As DataGridViewTextBoxColumn
	Friend WithEvents clmRegistrationOptionTypeImageValue As DataGridViewTextBoxColumn
	Friend WithEvents clmCategoryImage As DataGridViewImageColumn
	Friend WithEvents clmCategoryCaption As DataGridViewTextBoxColumn
	Friend WithEvents clmCategoryPath As DataGridViewTextBoxColumn
	Friend WithEvents clmCategoryRemarkGroup As DataGridViewTextBoxColumn
	Friend WithEvents lblContentType As Label
	Friend WithEvents cmbRemarkContentType As ComboBox
	Friend WithEvents tlpResolveMessageSettings As TableLayoutPanel
	Friend WithEvents FramePanel7 As PRIRADEX.Utils.UI.Forms.FramePanel
	Friend WithEvents tlpResolveMessageContentType As TableLayoutPanel
	Friend WithEvents cmbResolveMessageContentType As ComboBox
	Friend WithEvents lblResolveMessageContentType As Label
	Friend WithEvents tlpResolveMessageDisplayDuration As TableLayoutPanel
	Friend WithEvents numResolveMessageDuration As DurationPicker
	Friend WithEvents lblResolveMessageDisplayDuration As Label
	Friend WithEvents tlpResolveMessageStartTime As TableLayoutPanel
	Friend WithEvents lblResolveMessageStartTime As Label
	Friend WithEvents rdbResolveMessageStartTimeRemarkEndTime As RadioButton
	Friend WithEvents rdbResolveMessageStartTimeSpecific As RadioButton
	Friend WithEvents dtpResolveMessageStartTime As DateTimePicker
	Friend WithEvents FramePanel5 As PRIRADEX.Utils.UI.Forms.FramePanel

#Region "Private variables"
	Private _loadingForm As frmLoading
	''' <summary>
	''' ReadOnly, so it can be set only in its declaration or a constructor and stays fixed for the
	''' life of the form instance.
	''' </summary>
	Private ReadOnly _editMode As EditMode
	Private _currentCulture As Globalization.CultureInfo
	''' <summary>
	''' Color is a structure, so until these two fields are assigned they hold Color.Empty rather
	''' than Nothing.
	''' </summary>
	Private _calloutProviderDefaultBackColor As Color
	Private _calloutProviderDefaultLinkColor As Color
	''' <summary>
	''' Kept as hex strings because a Visual Basic Const cannot have the Color structure type.
	''' </summary>
	Private Const CalloutProviderResolvedEarlyBackgroundColorString As String = "#ff9d2c"
	Private Const CalloutProviderResolvedEarlyBackgroundLinkColorString As String = "#0051ff"
	Private _tagSelector As TagSelector
	Private _currentRemarkTemplate As RemarkTemplate
	' Prüfung auf Verbindung zum Service
	Private _initialRemark As MobileRemark
	''' <summary>
	''' Nullable, so Nothing means no date is held, which is distinct from DateTime.MinValue.
	''' </summary>
	Private _lastPublicationDate As DateTime?
	''' <summary>
	''' An Action delegate that is Nothing until assigned; invoking it while Nothing throws a
	''' NullReferenceException.
	''' </summary>
	Private _actionAfterLoading As Action
	Private _remark As MobileRemark
#End Region

End Class
