' Declares the designer-managed parts of a list view that inherits ContentBase: a Guid-keyed grid
' with one text column per remark attribute, a footer holding a row-count label, and read-only
' state for the list category, the remark group and the remarks to select.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Data
Imports PRIRADEX.Utils.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class RemarkList
    Inherits ContentBase
    Implements IChangeableOptions

    ''' <summary>
    ''' WithEvents lets other parts of this partial class attach grid handlers with Handles clauses.
    ''' </summary>
    Friend WithEvents dgvRemarks As GuidKeyDataGridView
    Private components As System.ComponentModel.IContainer
    Friend WithEvents clmApplications As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMessage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmExternalId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmOrigin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmRemovalDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmRemovedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmArchivalDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmArchivedBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTags As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmContentType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tlpListFooter As TableLayoutPanel
    Friend WithEvents lblRowCount As Label

#Region " FIELDS "
    ''' <summary>
    ''' ReadOnly fields can only be assigned in a constructor.
    ''' </summary>
    Private ReadOnly _listCategory As ListCategory
    Private _gridScroll As Boolean  'this is a workaround to prevent the datagridview header from redrawing bug
    ''' <summary>
    ''' Only the reference is fixed; the list's contents can still change.
    ''' </summary>
    Private ReadOnly _remarksToSelect As List(Of Guid)
    Private ReadOnly _remarkGroup As RemarkGroup
#End Region

#Region " IChangeableOptions "
    ''' <summary>
    ''' Being Private, the event is reachable only through an IChangeableOptions reference.
    ''' </summary>
    Private Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged
#End Region
End Class
