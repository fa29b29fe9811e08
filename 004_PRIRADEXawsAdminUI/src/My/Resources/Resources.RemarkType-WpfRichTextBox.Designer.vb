Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeApplicationSpecificBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeApplicationSpecificBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeApplicationSpecificSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeApplicationSpecificSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeGeneral() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeGeneral", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeGeneralBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeGeneralBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeGeneralSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeGeneralSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeNew() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeNew", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeResolveMessageSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeResolveMessageSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeUpdateSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeUpdateSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RemarkTypeWarningSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemarkTypeWarningSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cancellation.
        '''</summary>
        Friend ReadOnly Property ResolveMessageContentType_Cancellation() As String
            Get
                Return ResourceManager.GetString("ResolveMessageContentType_Cancellation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Greetings,
        '''our system detected a problem with your configuration. Please proceed as explained in the following steps:
        '''
        '''{0} something {1} 
        '''
        '''Thank you for your support!.
        '''</summary>
        Friend ReadOnly Property ResolveMessageContentType_Default() As String
            Get
                Return ResourceManager.GetString("ResolveMessageContentType_Default", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to aws Admin&amp;trade;.
        '''</summary>
        Friend ReadOnly Property ProductTitle() As String
            Get
                Return ResourceManager.GetString("ProductTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Search", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Settings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpecialRemarkGroup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpecialRemarkGroup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpecialRemarkGroupBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpecialRemarkGroupBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplitHorizontal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplitHorizontal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplitVertical() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplitVertical", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property StarGrey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StarGrey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property StarYellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StarYellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Die Aktions-Nachrichten konnten nicht exportiert werden..
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_ErrorExportFailedMessage() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_ErrorExportFailedMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aktions-Nachrichten.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_FormTitle() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_FormTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The selected remark cannot be opened. The demo period for remarks of type update has exceeded..
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_MessageBoxRemarkOutOfDemoPeriodBody() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_MessageBoxRemarkOutOfDemoPeriodBody", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Remark out of demo period.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_MessageBoxRemarkOutOfDemoPeriodCaption() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_MessageBoxRemarkOutOfDemoPeriodCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The selected remark cannot be opened. You did not specify an application for the remark. Please add an application corresponding to the remark.
        '''
        '''Thank you for your understanding!.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_MessageBoxRemarkWithoutApplicationBody() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_MessageBoxRemarkWithoutApplicationBody", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Remark without application.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_MessageBoxRemarkWithoutApplicationCaption() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_MessageBoxRemarkWithoutApplicationCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Neue Aktions-Nachricht erstellen.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_Option_RemarkCreate() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_Option_RemarkCreate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aktions-Nachrichten editieren.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_Option_RemarkEdit() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_Option_RemarkEdit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aktions-Nachrichten exportieren.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_Option_RemarkExport() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_Option_RemarkExport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Aktions-Nachrichten entfernen.
        '''</summary>
        Friend ReadOnly Property StaticRemarkList_Option_RemarkRemove() As String
            Get
                Return ResourceManager.GetString("StaticRemarkList_Option_RemarkRemove", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gruppen werden geladen....
        '''</summary>
        Friend ReadOnly Property Status_Loading_MessageGroups() As String
            Get
                Return ResourceManager.GetString("Status_Loading_MessageGroups", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Daten werden geladen....
        '''</summary>
        Friend ReadOnly Property Status_LoadingData() As String
            Get
                Return ResourceManager.GetString("Status_LoadingData", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Lizenzen werden geladen....
        '''</summary>
        Friend ReadOnly Property Status_LoadingLicences() As String
            Get
                Return ResourceManager.GetString("Status_LoadingLicences", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Kunden/Mandanten werden geladen....
        '''</summary>
        Friend ReadOnly Property Status_LoadingTenants() As String
            Get
                Return ResourceManager.GetString("Status_LoadingTenants", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Benutzeroberfläche wird initialisiert...
        '''</summary>
        Friend ReadOnly Property Status_LoadingUI() As String
            Get
                Return ResourceManager.GetString("Status_LoadingUI", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Status der Gruppen wird aktualisiert....
        '''</summary>
        Friend ReadOnly Property Status_RefreshingMessageGroupState() As String
            Get
                Return ResourceManager.GetString("Status_RefreshingMessageGroupState", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Navigation wird wiederhergestellt....
        '''</summary>
        Friend ReadOnly Property Status_RestoringNavigation() As String
            Get
                Return ResourceManager.GetString("Status_RestoringNavigation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SubPanelBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SubPanelBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SubPanelBackgroundHorizontal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SubPanelBackgroundHorizontal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TickGreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TickGreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Tutorial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tutorial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Achtung! Das Entfernen der Vorlage führt zum Entfernen der Nachricht für Benutzer mit System-/Desktop-Anwendung.
        '''
        '''Fortsetzen?.
        '''</summary>
        Friend ReadOnly Property uclRemarkTemplateEditor_RemoveDesktopRemarkTemplate() As String
            Get
                Return ResourceManager.GetString("uclRemarkTemplateEditor_RemoveDesktopRemarkTemplate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Achtung! Das Entfernen der Vorlage führt zum Entfernen der Nachricht für Benutzer mit Mobile-Anwendung.
        '''
        '''Fortsetzen?.
        '''</summary>
        Friend ReadOnly Property uclRemarkTemplateEditor_RemoveMobileRemarkTemplate() As String
            Get
                Return ResourceManager.GetString("uclRemarkTemplateEditor_RemoveMobileRemarkTemplate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Unlock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Unlock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property UnsavedChanges() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UnsavedChanges", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Update() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Update", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property UpdateBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UpdateBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Variable() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Variable", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please be aware of discontinued [Teams Incoming Webhooks](https://devblogs.microsoft.com/microsoft365dev/retirement-of-office-365-connectors-within-microsoft-teams/).
        '''</summary>
        Friend ReadOnly Property Warning_TeamsIncomingWebhookDiscontinuation() As String
            Get
                Return ResourceManager.GetString("Warning_TeamsIncomingWebhookDiscontinuation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WarningCertificate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WarningCertificate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WarningRemark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WarningRemark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Neues Kennwort.
        '''</summary>
        Friend ReadOnly Property WatermarkTextBox_Watermark_NewPassword() As String
            Get
                Return ResourceManager.GetString("WatermarkTextBox_Watermark_NewPassword", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property World() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("World", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WorldSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WorldSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Press CTRL + Q to toggle bulleting.
        '''</summary>
        Friend ReadOnly Property WpfRichTextBox_ToolTip() As String
            Get
                Return ResourceManager.GetString("WpfRichTextBox_ToolTip", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
