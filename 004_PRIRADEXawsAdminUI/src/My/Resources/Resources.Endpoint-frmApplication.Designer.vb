Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized string similar to No active server certificate available.
        '''</summary>
        Friend ReadOnly Property Endpoint_EncryptionOption_Encrypt_NoActiveCertificate() As String
            Get
                Return ResourceManager.GetString("Endpoint_EncryptionOption_Encrypt_NoActiveCertificate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to an error message will contain everything what matters&lt;br/&gt;in one line of text without additional information..
        '''</summary>
        Friend ReadOnly Property Endpoint_OutputFormat_Default() As String
            Get
                Return ResourceManager.GetString("Endpoint_OutputFormat_Default", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An error message will contain everything&lt;br/&gt;what matters in one line of text without&lt;br/&gt;additional information and add line break characters between every message that follows.
        '''</summary>
        Friend ReadOnly Property Endpoint_OutputFormat_Selected() As String
            Get
                Return ResourceManager.GetString("Endpoint_OutputFormat_Selected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EndpointAzureBlobStorage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EndpointAzureBlobStorage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Azure Blob Storage.
        '''</summary>
        Friend ReadOnly Property EndpointCaptionAzureBlobStorage() As String
            Get
                Return ResourceManager.GetString("EndpointCaptionAzureBlobStorage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File.
        '''</summary>
        Friend ReadOnly Property EndpointCaptionFile() As String
            Get
                Return ResourceManager.GetString("EndpointCaptionFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Google Firebase Realtime Database.
        '''</summary>
        Friend ReadOnly Property EndpointCaptionFirebaseRealtimeDatabase() As String
            Get
                Return ResourceManager.GetString("EndpointCaptionFirebaseRealtimeDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to FTP.
        '''</summary>
        Friend ReadOnly Property EndpointCaptionFtp() As String
            Get
                Return ResourceManager.GetString("EndpointCaptionFtp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to MongoDB Atlas.
        '''</summary>
        Friend ReadOnly Property EndpointCaptionMongoDbAtlas() As String
            Get
                Return ResourceManager.GetString("EndpointCaptionMongoDbAtlas", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to WebDAV.
        '''</summary>
        Friend ReadOnly Property EndpointCaptionWebDav() As String
            Get
                Return ResourceManager.GetString("EndpointCaptionWebDav", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EndpointDatabase() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EndpointDatabase", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EndpointFile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EndpointFile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EndpointFtp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EndpointFtp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EndpointMongoDbAtlas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EndpointMongoDbAtlas", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EndpointWebDav() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EndpointWebDav", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Exclamation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Exclamation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Exclude() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Exclude", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ExcludeBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExcludeBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ExclusionBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExclusionBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to after {0}.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_AttributeComparisonType_After() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_AttributeComparisonType_After", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to before {0}.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_AttributeComparisonType_Before() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_AttributeComparisonType_Before", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to any value.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_Any() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_Any", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to contains.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_Contains() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_Contains", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to ends with.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_EndsWith() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_EndsWith", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to is.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_Exact() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_Exact", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to is greater than.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_GreaterThan() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_GreaterThan", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to is less than.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_LessThan() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_LessThan", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to starts with.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_ComparisonType_StartsWith() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_ComparisonType_StartsWith", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Day.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeFragment_Day() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeFragment_Day", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hour.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeFragment_Hour() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeFragment_Hour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Minute.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeFragment_Minute() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeFragment_Minute", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Month.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeFragment_Month() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeFragment_Month", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Year.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeFragment_Year() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeFragment_Year", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Day (01).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_Day() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_Day", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Long date (Monday, 1 January 1970).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDate() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Long date and short time (Monday, 1 January 1970, 00:00).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateShortTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateShortTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Long date and short time, with literal (Monday, 1 January 1970, 00:00).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateShortTimeWithLiteral() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateShortTimeWithLiteral", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Long date, with literal (Monday, 1 January 1970).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateWithLiteral() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateWithLiteral", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Month (01).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_Month() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_Month", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name of month (January).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_NameOfMonth() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_NameOfMonth", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name of month, abbreviated (Jan).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_NameOfMonthAbbreviated() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_NameOfMonthAbbreviated", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Short date (1/1/1970).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDate() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Short date and time (1/1/1970 12:00).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Short date and time, with literal (1/1/1970 12:00).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateTimeWithLiteral() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateTimeWithLiteral", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Short date, with literal (1/1/1970).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateWithLiteral() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateWithLiteral", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Short time (12:00).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Weekday (Monday).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_Weekday() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_Weekday", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Weekday, abbreviated (Mon).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_WeekdayAbbreviated() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_WeekdayAbbreviated", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Year (1970).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_Year() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_Year", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Year and month (January 1970).
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableFormatType_YearMonth() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableFormatType_YearMonth", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fragment start time.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableSource_FragmentStartTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableSource_FragmentStartTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Message current end time.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableSource_MessageCurrentEndTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableSource_MessageCurrentEndTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Message end time.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableSource_MessageEndTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableSource_MessageEndTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Message start time.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DateTimeVariableSource_MessageStartTime() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DateTimeVariableSource_MessageStartTime", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Active Directory.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DirectoryServiceType_ActiveDirectory() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DirectoryServiceType_ActiveDirectory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Azure Active Directory.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DirectoryServiceType_AzureActiveDirectory() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DirectoryServiceType_AzureActiveDirectory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to eDirectory.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_DirectoryServiceType_eDirectory() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_DirectoryServiceType_eDirectory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to last {0}.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_EndOfMonth_Last() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_EndOfMonth_Last", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to second last {0}.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_EndOfMonth_SecondLast() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_EndOfMonth_SecondLast", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to third last {0}.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetCaption_EndOfMonth_ThirdLast() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetCaption_EndOfMonth_ThirdLast", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to disabled.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetStatusImage_ImageTagDisabled() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetStatusImage_ImageTagDisabled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to enabled.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetStatusImage_ImageTagEnabled() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetStatusImage_ImageTagEnabled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Modified.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetStatusText_RemarkStatus_Modified() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetStatusText_RemarkStatus_Modified", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to New.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetStatusText_RemarkStatus_New() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetStatusText_RemarkStatus_New", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unmodified.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetStatusText_RemarkStatus_Unmodified() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetStatusText_RemarkStatus_Unmodified", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to activedirectorycomputer.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryComputer() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryComputer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to activedirectorydomain.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryDomain() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryDomain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to activedirectorygroup.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryGroup() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryGroup", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to activedirectoryorganisationalunit.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryOrganisationalUnit() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryOrganisationalUnit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to activedirectoryuser.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryUser() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryUser", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to remarktypeapplicationspecific.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagRemarktypeApplicationSpecific() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagRemarktypeApplicationSpecific", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to remarktypegeneral.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneral() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneral", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to remarktypegeneralmobile.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneralMobile() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneralMobile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to invalidentity.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_InvalidEntity() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_InvalidEntity", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to presentationtypefullscreen.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_PresentationType_Fullscreen() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_PresentationType_Fullscreen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to presentationtypeinsertion.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_PresentationType_Insertion() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_PresentationType_Insertion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to presentationtypesilent.
        '''</summary>
        Friend ReadOnly Property ExtensionMethods_GetTypeImage_PresentationType_Silent() As String
            Get
                Return ResourceManager.GetString("ExtensionMethods_GetTypeImage_PresentationType_Silent", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Eye() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Eye", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to All supported Files (*.json; *.xml; *.xfsp)|*.json;*.xml;*.xfsp.
        '''</summary>
        Friend ReadOnly Property FileEndpoint_FileFilter_Default() As String
            Get
                Return ResourceManager.GetString("FileEndpoint_FileFilter_Default", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Web publication files (*.xfsp)|*.xfsp.
        '''</summary>
        Friend ReadOnly Property FileEndpoint_FileFilter_Web() As String
            Get
                Return ResourceManager.GetString("FileEndpoint_FileFilter_Web", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FilterSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FilterSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FolderAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FolderAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FolderBlank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FolderBlank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FolderEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FolderEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add items to collection....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_AddItemsToCollection() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_AddItemsToCollection", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add selected items to collection....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_AddItemsToCollectionPlaceholder() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_AddItemsToCollectionPlaceholder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Add single item to collection....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_AddItemToCollection() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_AddItemToCollection", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to All selected items appear to be unavailable..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_AllEntitiesInvalidBody() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_AllEntitiesInvalidBody", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to It&apos;s obligatory to provide a restrictive search option..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_BlockReason_Search() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_BlockReason_Search", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error loading children: {0}.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_ErrorLoadingChildren() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_ErrorLoadingChildren", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An error occurred during loading children: {0}.&lt;br/&gt;Details: {1}..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_ErrorLoadingChildrengExtended() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_ErrorLoadingChildrengExtended", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error loading global catalog: {0}.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_ErrorLoadingGlobalCatalog() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_ErrorLoadingGlobalCatalog", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An error occurred during loading the global catalog: {0}.&lt;br/&gt;Details: {1}..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_ErrorLoadingGlobalCatalogExtended() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_ErrorLoadingGlobalCatalogExtended", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Global Catalog.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_GlobalCatalog() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_GlobalCatalog", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Ignore items that are already in collection....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_IgnoreCollectionItems() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_IgnoreCollectionItems", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Invalid entities.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_InvalidEntitiesTitle() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_InvalidEntitiesTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please select a category in which you want to search..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectACategory() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectACategory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please select an entrypoint in which you want to search..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectAnEntryPoint() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectAnEntryPoint", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Loading Entrypoints.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_LoadingEntryPointsRoot() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_LoadingEntryPointsRoot", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Remove Favorite.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_RemoveFavorite() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_RemoveFavorite", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show details....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_ShowDetails() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_ShowDetails", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Some selected items appear to be unavailable..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryBrowser_SomeEntitiesInvalidBody() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryBrowser_SomeEntitiesInvalidBody", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An error occurred when retrieving the details from the server. Please ignore errors if the server {0} is not available..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryDetails_ShowDialog_RetrieveDetailsFailure() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryDetails_ShowDialog_RetrieveDetailsFailure", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to When executing the import from &apos;{0}&apos; an error occurred which could not be assigned to any particular item..&lt;br/&gt;Message: {1}.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Domains_ExceptionDialogMessage() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Domains_ExceptionDialogMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Loading domains.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Domains_Loading() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Domains_Loading", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Automatically detect appropriate encoding.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Encoding_Automatically() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Encoding_Automatically", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Show all....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Encoding_ShowAll() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Encoding_ShowAll", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Checked.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Status_Checked() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Status_Checked", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to An error occurred during loading the domain..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Status_ExceptionOccured() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Status_ExceptionOccured", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The domain already exists..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Status_ItemAlreadyExists() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Status_ItemAlreadyExists", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The domain may have invalid credentials..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Status_ItemDetailsIncomplete() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Status_ItemDetailsIncomplete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The item was not found in the file..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_Status_ItemNotFound() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_Status_ItemNotFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Next.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_Default_NextButtonText() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_Default_NextButtonText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select domain to import from file.....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_DomainSelection_Description() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_DomainSelection_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select domain to import from file or add a custom domain....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_DomainSelection_DomainOnly_Description() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_DomainSelection_DomainOnly_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Select a file to import from perhaps an inbound communication file or a web publication file.....
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_FileSelection_Description() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_FileSelection_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The data that you selected for import will be previewed in this step. Please review the selection before importing the data..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValuePreview_Description() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValuePreview_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Preview.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValuePreview_NextButtonText() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValuePreview_NextButtonText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Obligatory values must be provided..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValueQuery_Description() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValueQuery_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Some items are not usable for you or lack some information and won&apos;t be migrated during the import. Howver you can migrate them later, by bulk procedures..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValueSummary_CalloutProvider_IncompleteItems() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValueSummary_CalloutProvider_IncompleteItems", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Incomplete items are not imported..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValueSummary_CalloutProvider_Title() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValueSummary_CalloutProvider_Title", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to You are going to import the following values to your system. After the import they can be edited..
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValueSummary_Description() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValueSummary_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Import.
        '''</summary>
        Friend ReadOnly Property frmActiveDirectoryImport_WizardStep_ValueSummary_NextButtonText() As String
            Get
                Return ResourceManager.GetString("frmActiveDirectoryImport_WizardStep_ValueSummary_NextButtonText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Executable of the application is mandatory and can&apos;t be empty..
        '''</summary>
        Friend ReadOnly Property frmApplication_IsValidUserInput_ErrorNoExecutable() As String
            Get
                Return ResourceManager.GetString("frmApplication_IsValidUserInput_ErrorNoExecutable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The value for defining process termination was changed. While this parameter is disabled a process termination will cause a break in alerting..&lt;br/&gt;&lt;br/&gt;&lt;b&gt;It&apos;s only advisable to turn off process termination if you really know what you are doing..&lt;/b&gt;.
        '''</summary>
        Friend ReadOnly Property frmApplication_SaveApplication_BlockProcessTerminationChanged_Intro() As String
            Get
                Return ResourceManager.GetString("frmApplication_SaveApplication_BlockProcessTerminationChanged_Intro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt;b&gt;Do you really want to save this application?&lt;/b&gt;.
        '''</summary>
        Friend ReadOnly Property frmApplication_SaveApplication_BlockProcessTerminationChanged_Outro() As String
            Get
                Return ResourceManager.GetString("frmApplication_SaveApplication_BlockProcessTerminationChanged_Outro", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to It seems likely that the application, you&apos;re trying to create, already exists with the same characteristics. &lt;b&gt;Are you really sure, that you want to create this application?&lt;/b&gt;.
        '''</summary>
        Friend ReadOnly Property frmApplication_SaveApplicationClick_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("frmApplication_SaveApplicationClick_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Application already exists.
        '''</summary>
        Friend ReadOnly Property frmApplication_SaveApplicationClick_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("frmApplication_SaveApplicationClick_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Description.
        '''</summary>
        Friend ReadOnly Property frmApplication_TabTitle_Description() As String
            Get
                Return ResourceManager.GetString("frmApplication_TabTitle_Description", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Window captions.
        '''</summary>
        Friend ReadOnly Property frmApplication_TabTitle_WindowCaptions() As String
            Get
                Return ResourceManager.GetString("frmApplication_TabTitle_WindowCaptions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Window captions (URLs).
        '''</summary>
        Friend ReadOnly Property frmApplication_TabTitle_WindowCaptionsUrls() As String
            Get
                Return ResourceManager.GetString("frmApplication_TabTitle_WindowCaptionsUrls", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Create new Application.
        '''</summary>
        Friend ReadOnly Property frmApplication_Title_CreateApplication() As String
            Get
                Return ResourceManager.GetString("frmApplication_Title_CreateApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Edit Application.
        '''</summary>
        Friend ReadOnly Property frmApplication_Title_EditApplication() As String
            Get
                Return ResourceManager.GetString("frmApplication_Title_EditApplication", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
