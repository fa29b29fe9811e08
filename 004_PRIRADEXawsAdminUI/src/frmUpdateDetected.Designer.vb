<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateDetected
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateDetected))
        Me.tlpContent = New System.Windows.Forms.TableLayoutPanel()
        Me.flpActions = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnContinueUpdate = New System.Windows.Forms.Button()
        Me.pbxUpdate = New System.Windows.Forms.PictureBox()
        Me.lblAdminUpdateDetected = New System.Windows.Forms.Label()
        Me.lblClientUpdateFirst = New System.Windows.Forms.Label()
        Me.tlpAdminUpdateVersions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAdminVersion = New System.Windows.Forms.Label()
        Me.lblAdminVersionPreviousHeader = New System.Windows.Forms.Label()
        Me.lblAdminVersionCurrentHeader = New System.Windows.Forms.Label()
        Me.lblAdminVersionPrevious = New System.Windows.Forms.Label()
        Me.lblAdminVersionCurrent = New System.Windows.Forms.Label()
        Me.tlpClients = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpClientUpdateWarningBorder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpClientUpdateWarning = New System.Windows.Forms.TableLayoutPanel()
        Me.pbxAdminUpdateWarning = New System.Windows.Forms.PictureBox()
        Me.lblAdminUpdateWarningHeader = New System.Windows.Forms.Label()
        Me.lblAdminUpdateWarningContent = New System.Windows.Forms.Label()
        Me.tlpMobileClientsBorder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpMobileClients = New System.Windows.Forms.TableLayoutPanel()
        Me.lblConfirmMobileClientUpdate = New System.Windows.Forms.Label()
        Me.cbxConfirmMobileClientUpdate = New System.Windows.Forms.CheckBox()
        Me.tlpMobileClientUpdateVersions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMobileClientVersion = New System.Windows.Forms.Label()
        Me.lblMobileClientVersionPreviousHeader = New System.Windows.Forms.Label()
        Me.lblMobileClientVersionCurrentHeader = New System.Windows.Forms.Label()
        Me.lblMobileClientVersionPrevious = New System.Windows.Forms.Label()
        Me.lblMobileClientVersionCurrent = New System.Windows.Forms.Label()
        Me.lblMobileClientHeader = New System.Windows.Forms.Label()
        Me.lblMobileClientUpdateDescription = New System.Windows.Forms.Label()
        Me.tlpWebClientsBorder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpWebClients = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxConfirmWebClientUpdate = New System.Windows.Forms.CheckBox()
        Me.lblConfirmWebClientUpdate = New System.Windows.Forms.Label()
        Me.tlpWebClientUpdateVersions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWebClientVersionPreviousHeader = New System.Windows.Forms.Label()
        Me.lblWebClientVersionCurrentHeader = New System.Windows.Forms.Label()
        Me.lblWebClientDesktopRemarksVersionPrevious = New System.Windows.Forms.Label()
        Me.lblWebClientDesktopRemarksVersionCurrent = New System.Windows.Forms.Label()
        Me.lblWebClientVersionDesktopRemarks = New System.Windows.Forms.Label()
        Me.lblWebClientVersionMobileRemarks = New System.Windows.Forms.Label()
        Me.lblWebClientMobileRemarksVersionPrevious = New System.Windows.Forms.Label()
        Me.lblWebClientMobileRemarksVersionCurrent = New System.Windows.Forms.Label()
        Me.lblWebClientHeader = New System.Windows.Forms.Label()
        Me.lblWebClientUpdateDescription = New System.Windows.Forms.Label()
        Me.tlpDesktopClientsBorder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpDesktopClients = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDesktopClientHeader = New System.Windows.Forms.Label()
        Me.cbxConfirmDesktopClientUpdate = New System.Windows.Forms.CheckBox()
        Me.tlpDesktopClientUpdateVersions = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDesktopClientVersion = New System.Windows.Forms.Label()
        Me.lblDesktopClientVersionPreviousHeader = New System.Windows.Forms.Label()
        Me.lblDesktopClientVersionCurrentHeader = New System.Windows.Forms.Label()
        Me.lblDesktopClientVersionPrevious = New System.Windows.Forms.Label()
        Me.lblDesktopClientVersionCurrent = New System.Windows.Forms.Label()
        Me.lblConfirmDesktopClientUpdate = New System.Windows.Forms.Label()
        Me.lblDesktopClientUpdateDescription = New System.Windows.Forms.Label()
        Me.lblDataSourceCaption = New System.Windows.Forms.Label()
        Me.lblDataSource = New System.Windows.Forms.Label()
        Me.tlpContent.SuspendLayout()
        Me.flpActions.SuspendLayout()
        CType(Me.pbxUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpAdminUpdateVersions.SuspendLayout()
        Me.tlpClients.SuspendLayout()
        Me.tlpClientUpdateWarningBorder.SuspendLayout()
        Me.tlpClientUpdateWarning.SuspendLayout()
        CType(Me.pbxAdminUpdateWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMobileClientsBorder.SuspendLayout()
        Me.tlpMobileClients.SuspendLayout()
        Me.tlpMobileClientUpdateVersions.SuspendLayout()
        Me.tlpWebClientsBorder.SuspendLayout()
        Me.tlpWebClients.SuspendLayout()
        Me.tlpWebClientUpdateVersions.SuspendLayout()
        Me.tlpDesktopClientsBorder.SuspendLayout()
        Me.tlpDesktopClients.SuspendLayout()
        Me.tlpDesktopClientUpdateVersions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpContent
        '
        resources.ApplyResources(Me.tlpContent, "tlpContent")
        Me.tlpContent.Controls.Add(Me.flpActions, 0, 6)
        Me.tlpContent.Controls.Add(Me.pbxUpdate, 0, 0)
        Me.tlpContent.Controls.Add(Me.lblAdminUpdateDetected, 1, 0)
        Me.tlpContent.Controls.Add(Me.lblClientUpdateFirst, 0, 4)
        Me.tlpContent.Controls.Add(Me.tlpAdminUpdateVersions, 0, 3)
        Me.tlpContent.Controls.Add(Me.tlpClients, 1, 5)
        Me.tlpContent.Controls.Add(Me.lblDataSourceCaption, 1, 1)
        Me.tlpContent.Controls.Add(Me.lblDataSource, 1, 2)
        Me.tlpContent.Name = "tlpContent"
        '
        'flpActions
        '
        resources.ApplyResources(Me.flpActions, "flpActions")
        Me.flpActions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpContent.SetColumnSpan(Me.flpActions, 2)
        Me.flpActions.Controls.Add(Me.btnCancel)
        Me.flpActions.Controls.Add(Me.btnContinueUpdate)
        Me.flpActions.Name = "flpActions"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnContinueUpdate
        '
        resources.ApplyResources(Me.btnContinueUpdate, "btnContinueUpdate")
        Me.btnContinueUpdate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnContinueUpdate.Name = "btnContinueUpdate"
        Me.btnContinueUpdate.UseVisualStyleBackColor = True
        '
        'pbxUpdate
        '
        Me.pbxUpdate.Image = My.Resources.Resources.UpdateBig
        resources.ApplyResources(Me.pbxUpdate, "pbxUpdate")
        Me.pbxUpdate.Name = "pbxUpdate"
        Me.tlpContent.SetRowSpan(Me.pbxUpdate, 6)
        Me.pbxUpdate.TabStop = False
        '
        'lblAdminUpdateDetected
        '
        resources.ApplyResources(Me.lblAdminUpdateDetected, "lblAdminUpdateDetected")
        Me.lblAdminUpdateDetected.Name = "lblAdminUpdateDetected"
        '
        'lblClientUpdateFirst
        '
        resources.ApplyResources(Me.lblClientUpdateFirst, "lblClientUpdateFirst")
        Me.lblClientUpdateFirst.Name = "lblClientUpdateFirst"
        '
        'tlpAdminUpdateVersions
        '
        resources.ApplyResources(Me.tlpAdminUpdateVersions, "tlpAdminUpdateVersions")
        Me.tlpAdminUpdateVersions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersion, 1, 0)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionPreviousHeader, 0, 1)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionCurrentHeader, 0, 2)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionPrevious, 1, 1)
        Me.tlpAdminUpdateVersions.Controls.Add(Me.lblAdminVersionCurrent, 1, 2)
        Me.tlpAdminUpdateVersions.Name = "tlpAdminUpdateVersions"
        '
        'lblAdminVersion
        '
        resources.ApplyResources(Me.lblAdminVersion, "lblAdminVersion")
        Me.lblAdminVersion.Name = "lblAdminVersion"
        '
        'lblAdminVersionPreviousHeader
        '
        resources.ApplyResources(Me.lblAdminVersionPreviousHeader, "lblAdminVersionPreviousHeader")
        Me.lblAdminVersionPreviousHeader.Name = "lblAdminVersionPreviousHeader"
        '
        'lblAdminVersionCurrentHeader
        '
        resources.ApplyResources(Me.lblAdminVersionCurrentHeader, "lblAdminVersionCurrentHeader")
        Me.lblAdminVersionCurrentHeader.Name = "lblAdminVersionCurrentHeader"
        '
        'lblAdminVersionPrevious
        '
        resources.ApplyResources(Me.lblAdminVersionPrevious, "lblAdminVersionPrevious")
        Me.lblAdminVersionPrevious.BackColor = System.Drawing.SystemColors.Window
        Me.lblAdminVersionPrevious.Name = "lblAdminVersionPrevious"
        '
        'lblAdminVersionCurrent
        '
        resources.ApplyResources(Me.lblAdminVersionCurrent, "lblAdminVersionCurrent")
        Me.lblAdminVersionCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblAdminVersionCurrent.Name = "lblAdminVersionCurrent"
        '
        'tlpClients
        '
        resources.ApplyResources(Me.tlpClients, "tlpClients")
        Me.tlpClients.Controls.Add(Me.tlpClientUpdateWarningBorder, 0, 1)
        Me.tlpClients.Controls.Add(Me.tlpMobileClientsBorder, 1, 0)
        Me.tlpClients.Controls.Add(Me.tlpWebClientsBorder, 2, 0)
        Me.tlpClients.Controls.Add(Me.tlpDesktopClientsBorder, 0, 0)
        Me.tlpClients.Name = "tlpClients"
        '
        'tlpClientUpdateWarningBorder
        '
        resources.ApplyResources(Me.tlpClientUpdateWarningBorder, "tlpClientUpdateWarningBorder")
        Me.tlpClientUpdateWarningBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.tlpClients.SetColumnSpan(Me.tlpClientUpdateWarningBorder, 3)
        Me.tlpClientUpdateWarningBorder.Controls.Add(Me.tlpClientUpdateWarning, 0, 0)
        Me.tlpClientUpdateWarningBorder.Name = "tlpClientUpdateWarningBorder"
        '
        'tlpClientUpdateWarning
        '
        resources.ApplyResources(Me.tlpClientUpdateWarning, "tlpClientUpdateWarning")
        Me.tlpClientUpdateWarning.BackColor = System.Drawing.SystemColors.Info
        Me.tlpClientUpdateWarning.Controls.Add(Me.pbxAdminUpdateWarning, 0, 0)
        Me.tlpClientUpdateWarning.Controls.Add(Me.lblAdminUpdateWarningHeader, 1, 0)
        Me.tlpClientUpdateWarning.Controls.Add(Me.lblAdminUpdateWarningContent, 1, 1)
        Me.tlpClientUpdateWarning.Name = "tlpClientUpdateWarning"
        '
        'pbxAdminUpdateWarning
        '
        resources.ApplyResources(Me.pbxAdminUpdateWarning, "pbxAdminUpdateWarning")
        Me.pbxAdminUpdateWarning.Image = My.Resources.Resources.Warning
        Me.pbxAdminUpdateWarning.Name = "pbxAdminUpdateWarning"
        Me.pbxAdminUpdateWarning.TabStop = False
        '
        'lblAdminUpdateWarningHeader
        '
        resources.ApplyResources(Me.lblAdminUpdateWarningHeader, "lblAdminUpdateWarningHeader")
        Me.lblAdminUpdateWarningHeader.Name = "lblAdminUpdateWarningHeader"
        '
        'lblAdminUpdateWarningContent
        '
        resources.ApplyResources(Me.lblAdminUpdateWarningContent, "lblAdminUpdateWarningContent")
        Me.lblAdminUpdateWarningContent.Name = "lblAdminUpdateWarningContent"
        '
        'tlpMobileClientsBorder
        '
        resources.ApplyResources(Me.tlpMobileClientsBorder, "tlpMobileClientsBorder")
        Me.tlpMobileClientsBorder.BackColor = System.Drawing.SystemColors.Control
        Me.tlpMobileClientsBorder.Controls.Add(Me.tlpMobileClients, 0, 0)
        Me.tlpMobileClientsBorder.Name = "tlpMobileClientsBorder"
        '
        'tlpMobileClients
        '
        resources.ApplyResources(Me.tlpMobileClients, "tlpMobileClients")
        Me.tlpMobileClients.BackColor = System.Drawing.SystemColors.Window
        Me.tlpMobileClients.Controls.Add(Me.lblConfirmMobileClientUpdate, 0, 3)
        Me.tlpMobileClients.Controls.Add(Me.cbxConfirmMobileClientUpdate, 0, 4)
        Me.tlpMobileClients.Controls.Add(Me.tlpMobileClientUpdateVersions, 0, 1)
        Me.tlpMobileClients.Controls.Add(Me.lblMobileClientHeader, 0, 0)
        Me.tlpMobileClients.Controls.Add(Me.lblMobileClientUpdateDescription, 0, 2)
        Me.tlpMobileClients.Name = "tlpMobileClients"
        '
        'lblConfirmMobileClientUpdate
        '
        resources.ApplyResources(Me.lblConfirmMobileClientUpdate, "lblConfirmMobileClientUpdate")
        Me.lblConfirmMobileClientUpdate.Name = "lblConfirmMobileClientUpdate"
        '
        'cbxConfirmMobileClientUpdate
        '
        resources.ApplyResources(Me.cbxConfirmMobileClientUpdate, "cbxConfirmMobileClientUpdate")
        Me.cbxConfirmMobileClientUpdate.Name = "cbxConfirmMobileClientUpdate"
        Me.cbxConfirmMobileClientUpdate.UseVisualStyleBackColor = True
        '
        'tlpMobileClientUpdateVersions
        '
        resources.ApplyResources(Me.tlpMobileClientUpdateVersions, "tlpMobileClientUpdateVersions")
        Me.tlpMobileClientUpdateVersions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpMobileClientUpdateVersions.Controls.Add(Me.lblMobileClientVersion, 1, 0)
        Me.tlpMobileClientUpdateVersions.Controls.Add(Me.lblMobileClientVersionPreviousHeader, 0, 1)
        Me.tlpMobileClientUpdateVersions.Controls.Add(Me.lblMobileClientVersionCurrentHeader, 0, 2)
        Me.tlpMobileClientUpdateVersions.Controls.Add(Me.lblMobileClientVersionPrevious, 1, 1)
        Me.tlpMobileClientUpdateVersions.Controls.Add(Me.lblMobileClientVersionCurrent, 1, 2)
        Me.tlpMobileClientUpdateVersions.Name = "tlpMobileClientUpdateVersions"
        '
        'lblMobileClientVersion
        '
        resources.ApplyResources(Me.lblMobileClientVersion, "lblMobileClientVersion")
        Me.lblMobileClientVersion.Name = "lblMobileClientVersion"
        '
        'lblMobileClientVersionPreviousHeader
        '
        resources.ApplyResources(Me.lblMobileClientVersionPreviousHeader, "lblMobileClientVersionPreviousHeader")
        Me.lblMobileClientVersionPreviousHeader.Name = "lblMobileClientVersionPreviousHeader"
        '
        'lblMobileClientVersionCurrentHeader
        '
        resources.ApplyResources(Me.lblMobileClientVersionCurrentHeader, "lblMobileClientVersionCurrentHeader")
        Me.lblMobileClientVersionCurrentHeader.Name = "lblMobileClientVersionCurrentHeader"
        '
        'lblMobileClientVersionPrevious
        '
        resources.ApplyResources(Me.lblMobileClientVersionPrevious, "lblMobileClientVersionPrevious")
        Me.lblMobileClientVersionPrevious.BackColor = System.Drawing.SystemColors.Window
        Me.lblMobileClientVersionPrevious.Name = "lblMobileClientVersionPrevious"
        '
        'lblMobileClientVersionCurrent
        '
        resources.ApplyResources(Me.lblMobileClientVersionCurrent, "lblMobileClientVersionCurrent")
        Me.lblMobileClientVersionCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblMobileClientVersionCurrent.Name = "lblMobileClientVersionCurrent"
        '
        'lblMobileClientHeader
        '
        resources.ApplyResources(Me.lblMobileClientHeader, "lblMobileClientHeader")
        Me.lblMobileClientHeader.Name = "lblMobileClientHeader"
        '
        'lblMobileClientUpdateDescription
        '
        resources.ApplyResources(Me.lblMobileClientUpdateDescription, "lblMobileClientUpdateDescription")
        Me.lblMobileClientUpdateDescription.Name = "lblMobileClientUpdateDescription"
        '
        'tlpWebClientsBorder
        '
        resources.ApplyResources(Me.tlpWebClientsBorder, "tlpWebClientsBorder")
        Me.tlpWebClientsBorder.BackColor = System.Drawing.SystemColors.Control
        Me.tlpWebClientsBorder.Controls.Add(Me.tlpWebClients, 0, 0)
        Me.tlpWebClientsBorder.Name = "tlpWebClientsBorder"
        '
        'tlpWebClients
        '
        resources.ApplyResources(Me.tlpWebClients, "tlpWebClients")
        Me.tlpWebClients.BackColor = System.Drawing.SystemColors.Window
        Me.tlpWebClients.Controls.Add(Me.cbxConfirmWebClientUpdate, 0, 4)
        Me.tlpWebClients.Controls.Add(Me.lblConfirmWebClientUpdate, 0, 3)
        Me.tlpWebClients.Controls.Add(Me.tlpWebClientUpdateVersions, 0, 1)
        Me.tlpWebClients.Controls.Add(Me.lblWebClientHeader, 0, 0)
        Me.tlpWebClients.Controls.Add(Me.lblWebClientUpdateDescription, 0, 2)
        Me.tlpWebClients.Name = "tlpWebClients"
        '
        'cbxConfirmWebClientUpdate
        '
        resources.ApplyResources(Me.cbxConfirmWebClientUpdate, "cbxConfirmWebClientUpdate")
        Me.cbxConfirmWebClientUpdate.Name = "cbxConfirmWebClientUpdate"
        Me.cbxConfirmWebClientUpdate.UseVisualStyleBackColor = True
        '
        'lblConfirmWebClientUpdate
        '
        resources.ApplyResources(Me.lblConfirmWebClientUpdate, "lblConfirmWebClientUpdate")
        Me.lblConfirmWebClientUpdate.Name = "lblConfirmWebClientUpdate"
        '
        'tlpWebClientUpdateVersions
        '
        resources.ApplyResources(Me.tlpWebClientUpdateVersions, "tlpWebClientUpdateVersions")
        Me.tlpWebClientUpdateVersions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientVersionPreviousHeader, 0, 1)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientVersionCurrentHeader, 0, 2)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientDesktopRemarksVersionPrevious, 1, 1)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientDesktopRemarksVersionCurrent, 1, 2)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientVersionDesktopRemarks, 1, 0)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientVersionMobileRemarks, 2, 0)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientMobileRemarksVersionPrevious, 2, 1)
        Me.tlpWebClientUpdateVersions.Controls.Add(Me.lblWebClientMobileRemarksVersionCurrent, 2, 2)
        Me.tlpWebClientUpdateVersions.Name = "tlpWebClientUpdateVersions"
        '
        'lblWebClientVersionPreviousHeader
        '
        resources.ApplyResources(Me.lblWebClientVersionPreviousHeader, "lblWebClientVersionPreviousHeader")
        Me.lblWebClientVersionPreviousHeader.Name = "lblWebClientVersionPreviousHeader"
        '
        'lblWebClientVersionCurrentHeader
        '
        resources.ApplyResources(Me.lblWebClientVersionCurrentHeader, "lblWebClientVersionCurrentHeader")
        Me.lblWebClientVersionCurrentHeader.Name = "lblWebClientVersionCurrentHeader"
        '
        'lblWebClientDesktopRemarksVersionPrevious
        '
        resources.ApplyResources(Me.lblWebClientDesktopRemarksVersionPrevious, "lblWebClientDesktopRemarksVersionPrevious")
        Me.lblWebClientDesktopRemarksVersionPrevious.BackColor = System.Drawing.SystemColors.Window
        Me.lblWebClientDesktopRemarksVersionPrevious.Name = "lblWebClientDesktopRemarksVersionPrevious"
        '
        'lblWebClientDesktopRemarksVersionCurrent
        '
        resources.ApplyResources(Me.lblWebClientDesktopRemarksVersionCurrent, "lblWebClientDesktopRemarksVersionCurrent")
        Me.lblWebClientDesktopRemarksVersionCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblWebClientDesktopRemarksVersionCurrent.Name = "lblWebClientDesktopRemarksVersionCurrent"
        '
        'lblWebClientVersionDesktopRemarks
        '
        resources.ApplyResources(Me.lblWebClientVersionDesktopRemarks, "lblWebClientVersionDesktopRemarks")
        Me.lblWebClientVersionDesktopRemarks.Name = "lblWebClientVersionDesktopRemarks"
        '
        'lblWebClientVersionMobileRemarks
        '
        resources.ApplyResources(Me.lblWebClientVersionMobileRemarks, "lblWebClientVersionMobileRemarks")
        Me.lblWebClientVersionMobileRemarks.Name = "lblWebClientVersionMobileRemarks"
        '
        'lblWebClientMobileRemarksVersionPrevious
        '
        resources.ApplyResources(Me.lblWebClientMobileRemarksVersionPrevious, "lblWebClientMobileRemarksVersionPrevious")
        Me.lblWebClientMobileRemarksVersionPrevious.BackColor = System.Drawing.SystemColors.Window
        Me.lblWebClientMobileRemarksVersionPrevious.Name = "lblWebClientMobileRemarksVersionPrevious"
        '
        'lblWebClientMobileRemarksVersionCurrent
        '
        resources.ApplyResources(Me.lblWebClientMobileRemarksVersionCurrent, "lblWebClientMobileRemarksVersionCurrent")
        Me.lblWebClientMobileRemarksVersionCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblWebClientMobileRemarksVersionCurrent.Name = "lblWebClientMobileRemarksVersionCurrent"
        '
        'lblWebClientHeader
        '
        resources.ApplyResources(Me.lblWebClientHeader, "lblWebClientHeader")
        Me.lblWebClientHeader.Name = "lblWebClientHeader"
        '
        'lblWebClientUpdateDescription
        '
        resources.ApplyResources(Me.lblWebClientUpdateDescription, "lblWebClientUpdateDescription")
        Me.lblWebClientUpdateDescription.Name = "lblWebClientUpdateDescription"
        '
        'tlpDesktopClientsBorder
        '
        resources.ApplyResources(Me.tlpDesktopClientsBorder, "tlpDesktopClientsBorder")
        Me.tlpDesktopClientsBorder.BackColor = System.Drawing.SystemColors.Control
        Me.tlpDesktopClientsBorder.Controls.Add(Me.tlpDesktopClients, 0, 0)
        Me.tlpDesktopClientsBorder.Name = "tlpDesktopClientsBorder"
        '
        'tlpDesktopClients
        '
        resources.ApplyResources(Me.tlpDesktopClients, "tlpDesktopClients")
        Me.tlpDesktopClients.BackColor = System.Drawing.SystemColors.Window
        Me.tlpDesktopClients.Controls.Add(Me.lblDesktopClientHeader, 0, 0)
        Me.tlpDesktopClients.Controls.Add(Me.cbxConfirmDesktopClientUpdate, 0, 4)
        Me.tlpDesktopClients.Controls.Add(Me.tlpDesktopClientUpdateVersions, 0, 1)
        Me.tlpDesktopClients.Controls.Add(Me.lblConfirmDesktopClientUpdate, 0, 3)
        Me.tlpDesktopClients.Controls.Add(Me.lblDesktopClientUpdateDescription, 0, 2)
        Me.tlpDesktopClients.Name = "tlpDesktopClients"
        '
        'lblDesktopClientHeader
        '
        resources.ApplyResources(Me.lblDesktopClientHeader, "lblDesktopClientHeader")
        Me.lblDesktopClientHeader.Name = "lblDesktopClientHeader"
        '
        'cbxConfirmDesktopClientUpdate
        '
        resources.ApplyResources(Me.cbxConfirmDesktopClientUpdate, "cbxConfirmDesktopClientUpdate")
        Me.cbxConfirmDesktopClientUpdate.Name = "cbxConfirmDesktopClientUpdate"
        Me.cbxConfirmDesktopClientUpdate.UseVisualStyleBackColor = True
        '
        'tlpDesktopClientUpdateVersions
        '
        resources.ApplyResources(Me.tlpDesktopClientUpdateVersions, "tlpDesktopClientUpdateVersions")
        Me.tlpDesktopClientUpdateVersions.BackColor = System.Drawing.SystemColors.Control
        Me.tlpDesktopClientUpdateVersions.Controls.Add(Me.lblDesktopClientVersion, 1, 0)
        Me.tlpDesktopClientUpdateVersions.Controls.Add(Me.lblDesktopClientVersionPreviousHeader, 0, 1)
        Me.tlpDesktopClientUpdateVersions.Controls.Add(Me.lblDesktopClientVersionCurrentHeader, 0, 2)
        Me.tlpDesktopClientUpdateVersions.Controls.Add(Me.lblDesktopClientVersionPrevious, 1, 1)
        Me.tlpDesktopClientUpdateVersions.Controls.Add(Me.lblDesktopClientVersionCurrent, 1, 2)
        Me.tlpDesktopClientUpdateVersions.Name = "tlpDesktopClientUpdateVersions"
        '
        'lblDesktopClientVersion
        '
        resources.ApplyResources(Me.lblDesktopClientVersion, "lblDesktopClientVersion")
        Me.lblDesktopClientVersion.Name = "lblDesktopClientVersion"
        '
        'lblDesktopClientVersionPreviousHeader
        '
        resources.ApplyResources(Me.lblDesktopClientVersionPreviousHeader, "lblDesktopClientVersionPreviousHeader")
        Me.lblDesktopClientVersionPreviousHeader.Name = "lblDesktopClientVersionPreviousHeader"
        '
        'lblDesktopClientVersionCurrentHeader
        '
        resources.ApplyResources(Me.lblDesktopClientVersionCurrentHeader, "lblDesktopClientVersionCurrentHeader")
        Me.lblDesktopClientVersionCurrentHeader.Name = "lblDesktopClientVersionCurrentHeader"
        '
        'lblDesktopClientVersionPrevious
        '
        resources.ApplyResources(Me.lblDesktopClientVersionPrevious, "lblDesktopClientVersionPrevious")
        Me.lblDesktopClientVersionPrevious.BackColor = System.Drawing.SystemColors.Window
        Me.lblDesktopClientVersionPrevious.Name = "lblDesktopClientVersionPrevious"
        '
        'lblDesktopClientVersionCurrent
        '
        resources.ApplyResources(Me.lblDesktopClientVersionCurrent, "lblDesktopClientVersionCurrent")
        Me.lblDesktopClientVersionCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lblDesktopClientVersionCurrent.Name = "lblDesktopClientVersionCurrent"
        '
        'lblConfirmDesktopClientUpdate
        '
        resources.ApplyResources(Me.lblConfirmDesktopClientUpdate, "lblConfirmDesktopClientUpdate")
        Me.lblConfirmDesktopClientUpdate.Name = "lblConfirmDesktopClientUpdate"
        '
        'lblDesktopClientUpdateDescription
        '
        resources.ApplyResources(Me.lblDesktopClientUpdateDescription, "lblDesktopClientUpdateDescription")
        Me.lblDesktopClientUpdateDescription.Name = "lblDesktopClientUpdateDescription"
        '
        'lblDataSourceCaption
        '
        resources.ApplyResources(Me.lblDataSourceCaption, "lblDataSourceCaption")
        Me.lblDataSourceCaption.Name = "lblDataSourceCaption"
        '
        'lblDataSource
        '
        resources.ApplyResources(Me.lblDataSource, "lblDataSource")
        Me.lblDataSource.Name = "lblDataSource"
        '
        'frmUpdateDetected
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpContent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateDetected"
        Me.tlpContent.ResumeLayout(False)
        Me.tlpContent.PerformLayout()
        Me.flpActions.ResumeLayout(False)
        Me.flpActions.PerformLayout()
        CType(Me.pbxUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpAdminUpdateVersions.ResumeLayout(False)
        Me.tlpAdminUpdateVersions.PerformLayout()
        Me.tlpClients.ResumeLayout(False)
        Me.tlpClients.PerformLayout()
        Me.tlpClientUpdateWarningBorder.ResumeLayout(False)
        Me.tlpClientUpdateWarningBorder.PerformLayout()
        Me.tlpClientUpdateWarning.ResumeLayout(False)
        Me.tlpClientUpdateWarning.PerformLayout()
        CType(Me.pbxAdminUpdateWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMobileClientsBorder.ResumeLayout(False)
        Me.tlpMobileClientsBorder.PerformLayout()
        Me.tlpMobileClients.ResumeLayout(False)
        Me.tlpMobileClients.PerformLayout()
        Me.tlpMobileClientUpdateVersions.ResumeLayout(False)
        Me.tlpMobileClientUpdateVersions.PerformLayout()
        Me.tlpWebClientsBorder.ResumeLayout(False)
        Me.tlpWebClientsBorder.PerformLayout()
        Me.tlpWebClients.ResumeLayout(False)
        Me.tlpWebClients.PerformLayout()
        Me.tlpWebClientUpdateVersions.ResumeLayout(False)
        Me.tlpWebClientUpdateVersions.PerformLayout()
        Me.tlpDesktopClientsBorder.ResumeLayout(False)
        Me.tlpDesktopClientsBorder.PerformLayout()
        Me.tlpDesktopClients.ResumeLayout(False)
        Me.tlpDesktopClients.PerformLayout()
        Me.tlpDesktopClientUpdateVersions.ResumeLayout(False)
        Me.tlpDesktopClientUpdateVersions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpContent As TableLayoutPanel
    Friend WithEvents pbxUpdate As PictureBox
    Friend WithEvents tlpAdminUpdateVersions As TableLayoutPanel
    Friend WithEvents lblAdminVersion As Label
    Friend WithEvents lblAdminVersionPreviousHeader As Label
    Friend WithEvents lblAdminVersionCurrentHeader As Label
    Friend WithEvents lblAdminVersionPrevious As Label
    Friend WithEvents lblAdminVersionCurrent As Label
    Friend WithEvents tlpClientUpdateWarningBorder As TableLayoutPanel
    Friend WithEvents tlpClientUpdateWarning As TableLayoutPanel
    Friend WithEvents pbxAdminUpdateWarning As PictureBox
    Friend WithEvents lblAdminUpdateWarningHeader As Label
    Friend WithEvents lblAdminUpdateWarningContent As Label
    Friend WithEvents cbxConfirmDesktopClientUpdate As CheckBox
    Friend WithEvents lblConfirmDesktopClientUpdate As Label
    Friend WithEvents lblClientUpdateFirst As Label
    Friend WithEvents lblAdminUpdateDetected As Label
    Friend WithEvents tlpDesktopClientUpdateVersions As TableLayoutPanel
    Friend WithEvents lblDesktopClientVersion As Label
    Friend WithEvents lblDesktopClientVersionPreviousHeader As Label
    Friend WithEvents lblDesktopClientVersionCurrentHeader As Label
    Friend WithEvents lblDesktopClientVersionPrevious As Label
    Friend WithEvents lblDesktopClientVersionCurrent As Label
    Friend WithEvents tlpDesktopClients As TableLayoutPanel
    Friend WithEvents tlpMobileClients As TableLayoutPanel
    Friend WithEvents tlpWebClients As TableLayoutPanel
    Friend WithEvents lblWebClientHeader As Label
    Friend WithEvents lblDesktopClientHeader As Label
    Friend WithEvents tlpMobileClientUpdateVersions As TableLayoutPanel
    Friend WithEvents lblMobileClientVersion As Label
    Friend WithEvents lblMobileClientVersionPreviousHeader As Label
    Friend WithEvents lblMobileClientVersionCurrentHeader As Label
    Friend WithEvents lblMobileClientVersionPrevious As Label
    Friend WithEvents lblMobileClientVersionCurrent As Label
    Friend WithEvents lblMobileClientHeader As Label
    Friend WithEvents tlpWebClientUpdateVersions As TableLayoutPanel
    Friend WithEvents lblWebClientVersionPreviousHeader As Label
    Friend WithEvents lblWebClientVersionCurrentHeader As Label
    Friend WithEvents lblWebClientDesktopRemarksVersionPrevious As Label
    Friend WithEvents lblWebClientDesktopRemarksVersionCurrent As Label
    Friend WithEvents tlpDesktopClientsBorder As TableLayoutPanel
    Friend WithEvents tlpMobileClientsBorder As TableLayoutPanel
    Friend WithEvents tlpWebClientsBorder As TableLayoutPanel
    Friend WithEvents cbxConfirmMobileClientUpdate As CheckBox
    Friend WithEvents tlpClients As TableLayoutPanel
    Friend WithEvents lblConfirmMobileClientUpdate As Label
    Friend WithEvents cbxConfirmWebClientUpdate As CheckBox
    Friend WithEvents lblConfirmWebClientUpdate As Label
    Friend WithEvents lblWebClientVersionDesktopRemarks As Label
    Friend WithEvents lblWebClientVersionMobileRemarks As Label
    Friend WithEvents lblWebClientMobileRemarksVersionPrevious As Label
    Friend WithEvents lblWebClientMobileRemarksVersionCurrent As Label
    Friend WithEvents flpActions As FlowLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnContinueUpdate As Button
    Friend WithEvents lblMobileClientUpdateDescription As Label
    Friend WithEvents lblWebClientUpdateDescription As Label
    Friend WithEvents lblDesktopClientUpdateDescription As Label
    Friend WithEvents lblDataSourceCaption As Label
    Friend WithEvents lblDataSource As Label
End Class
