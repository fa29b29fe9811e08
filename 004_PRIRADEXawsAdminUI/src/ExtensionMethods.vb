' Turns core domain values (enums, remarks, restrictions, pool entities, endpoints, registrations,
' impact counts, detection patterns) into localized captions and IconContainer images taken from
' My.Resources. It also formats dates, addresses, executables and directory attribute filters as
' display text. A second group of members drives UI state: it sorts a WinForms ListView and sets
' the header arrows through native SendMessage calls, saves and restores sort settings for
' ListView and WPF DataGrid, and saves and restores a TreeView selection as a slash-separated
' path. The ListView's ListViewItemSorter is the only state these members share: Sort reads the
' existing comparer before replacing it, and RestoreSortingSettings calls Sort only when that
' comparer differs from the saved one. The pool-entity overloads pick the icon for the concrete
' subtype first and then grey it for global restrictions.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports PRIRADEX.aws.Admin.Core
Imports System.Text
Imports System.IO
Imports System.Windows.Media.Imaging
Imports System.Guid

''' <summary>
''' Friend limits these extensions to this assembly. Inside it, they apply to any matching receiver
''' once the module's namespace is in scope.
''' </summary>
Friend Module ExtensionMethods

#Region "Fields"

#End Region

#Region "Constants"

    ''' <summary>
    ''' Base of the Win32 ListView message range. LVM_GETHEADER works out to &amp;H1000 + 31 =
    ''' &amp;H101F, and Sort sends it to get the handle of the column header control.
    ''' </summary>
    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_GETHEADER As Integer = (LVM_FIRST + 31)
    ''' <summary>
    ''' Base of the Win32 header-control message range, which the two item messages below are
    ''' offsets from.
    ''' </summary>
    Private Const HDM_FIRST As Integer = &H1200
    ''' <summary>
    ''' &amp;H1200 + 11 = &amp;H120B. It fills an HDITEM with the fields selected by its mask, and
    ''' Sort uses it to read each column's current format bits.
    ''' </summary>
    Private Const HDM_GETITEM As Integer = (HDM_FIRST + 11)
    ''' <summary>
    ''' &amp;H1200 + 12 = &amp;H120C. It writes back the fields selected by the mask, so Sort can
    ''' change only the sort arrow bits of each header item.
    ''' </summary>
    Private Const HDM_SETITEM As Integer = (HDM_FIRST + 12)

#End Region

#Region "Methods"

#Region "Logik"

    ''' <summary>
    ''' Overload with a raw pointer lParam, used for LVM_GETHEADER, where wParam and lParam are both
    ''' zero and the return value is the header window handle.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' ByRef structure overload. The marshaler passes a pointer to a native copy of the HDITEM and
    ''' copies it back after the call, so HDM_GETITEM fills the caller's variable. SetLastError lets
    ''' Win32Exception pick up the native error code after a zero return.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInt32, ByVal wParam As IntPtr, ByRef lParam As HDITEM) As IntPtr
    End Function

    ''' <summary>
    ''' Friend wrapper for the Win32 AnimateWindow call. It returns False when the animation fails,
    ''' and SetLastError makes the native error available through Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Friend Function AnimateWindow(ByVal hWnd As IntPtr, time As Integer, flags As AnimateWindowFlags) As Boolean
    End Function

    ''' <summary>
    ''' Each value is a separate bit, so callers combine them with Or. For example, AW_SLIDE Or
    ''' AW_HOR_POSITIVE is &amp;H40001, and AW_HIDE Or AW_BLEND is &amp;H90000.
    ''' </summary>
    Public Enum AnimateWindowFlags As UInteger
        AW_HOR_POSITIVE = &H1
        AW_HOR_NEGATIVE = &H2
        AW_VER_POSITIVE = &H4
        AW_VER_NEGATIVE = &H8
        AW_CENTER = &H10
        AW_HIDE = &H10000
        AW_ACTIVATE = &H20000
        AW_SLIDE = &H40000
        AW_BLEND = &H80000
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the fields in native HDITEM order. Adding, removing or reordering a
    ''' field would shift every later offset, and HDM_GETITEM would then write into the wrong
    ''' members.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure HDITEM
        ''' <summary>
        ''' Selects which fields the header control reads or fills. Sort sets only the Format bit,
        ''' so the other fields are ignored on both get and set.
        ''' </summary>
        Public theMask As Mask
        Public cxy As Integer
        ''' <summary>
        ''' Marshalled as a pointer to a platform string. Sort leaves it Nothing, and because the
        ''' mask excludes text, the control neither reads nor fills it.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPTStr)> Public pszText As String
        Public hbm As IntPtr
        Public cchTextMax As Integer
        ''' <summary>
        ''' Holds the item's format bits. Sort changes only SortUp and SortDown and keeps every
        ''' other bit it read back.
        ''' </summary>
        Public fmt As Format
        Public lParam As IntPtr
        Public iImage As Integer
        Public iOrder As Integer
        Public type As UInt32
        Public pvFilter As IntPtr
        Public state As UInt32

        ''' <summary>
        ''' Only the two arrow bits are declared (SortDown &amp;H200, SortUp &amp;H400). All other
        ''' format bits pass through unchanged inside fmt because Sort combines values with And Not
        ''' and Or.
        ''' </summary>
        <Flags>
        Public Enum Format
            SortDown = &H200
            SortUp = &H400
        End Enum

        ''' <summary>
        ''' Format (&amp;H4) is the only mask bit declared, and it tells the control to get or set
        ''' just the fmt field.
        ''' </summary>
        <Flags>
        Public Enum Mask
            Format = &H4
        End Enum
    End Structure

#End Region

#Region "Extension Methods"

    ''' <summary>
    ''' Replaces only Environment.NewLine, which is CR LF on Windows, so a lone LF or CR stays in
    ''' the text. For example, "a" &amp; vbCrLf &amp; "b" becomes "a b". Calling it on a Nothing
    ''' string throws NullReferenceException when Replace runs.
    ''' </summary>
    <Extension>
    Public Function ToSingleLine(str As String) As String
        Return str.Replace(Environment.NewLine, " ")
    End Function

    ''' <summary>
    ''' Converts a <see cref="Windows.Forms.SortOrder"/> into a <see cref="System.ComponentModel.ListSortDirection"/>.
    ''' </summary>
    ''' <returns>A <see cref="System.ComponentModel.ListSortDirection"/> value.</returns>
    <Extension>
    Public Function ToListSortDirection(ByVal sortOrder As SortOrder) As ListSortDirection
        ' SortOrder.None and any other value reach the Else branch and throw, so callers must
        ' handle None before converting.
        Select Case sortOrder
            Case SortOrder.Ascending
                Return ListSortDirection.Ascending
            Case SortOrder.Descending
                Return ListSortDirection.Descending
            Case Else
                Throw New InvalidOperationException("Invalid conversion of type SortOrder")
        End Select
    End Function

    ''' <summary>
    ''' Converts a <see cref="DateTime"/> to a string containing the date and time for known values.
    ''' </summary>
    ''' <param name="value">The value.</param>
    ''' <param name="includeTime">Indicates whether the time should be included on known dates.</param>
    ''' <returns>The formatted date and time combination string.</returns>
    <Extension>
    Public Function ToLiteralDateTime(ByVal value As Date, Optional ByVal includeTime As Boolean = True, Optional ByVal dateFormat As String = "d") As String
        'Certain date times have a literal representation which is added if appropriate. Otherwise returns date and optionally time, both formatted according to Windows' culture settings.
        If value.Date = Date.Today Then
            ' Compares value.Date with Date.Today on the local clock without converting value's
            ' Kind. A UTC value is therefore judged by its own calendar day, which is why
            ' GetContentString converts to local time first.
            Return If(includeTime, My.Resources.Common_Date_Today & " " & value.ToShortTimeString, My.Resources.Common_Date_Today)
        ElseIf value.Date = Date.Today.AddDays(-1) Then
            ' For example, a value on the day before today at 14:30 with includeTime True gives
            ' the yesterday caption, a space and the culture's short time. With includeTime False
            ' it gives the caption alone.
            Return If(includeTime, My.Resources.Common_Date_Yesterday & " " & value.ToShortTimeString, My.Resources.Common_Date_Yesterday)
        ElseIf value.Date = Date.Today.AddDays(1) Then
            ' Tomorrow is the last literal case, so every value more than one day away from today
            ' falls through to the plain formatting below.
            Return If(includeTime, My.Resources.Common_Data_Tomorrow & " " & value.ToShortTimeString, My.Resources.Common_Data_Tomorrow)
        End If

        ' dateFormat only takes effect here, on dates outside the three-day window; the literal
        ' branches ignore it.
        Return GetDateAndTimeString(value, includeTime, dateFormat)
    End Function

    ''' <summary>
    ''' Four values map to localized captions. Any other ComparisonType value returns its enum name
    ''' through ToString instead of failing, so a newly added member still shows up, just
    ''' untranslated.
    ''' </summary>
    <Extension>
    Public Function GetCaption(comparisonType As ComparisonType) As String
        Select Case comparisonType
            Case comparisonType.Contains
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Contains
            Case comparisonType.EndsWith
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_EndsWith
            Case comparisonType.Exact
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Exact
            Case comparisonType.StartsWith
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_StartsWith
            Case Else
                Return comparisonType.ToString
        End Select
    End Function

    ''' <summary>
    ''' Shares the ComparisonType caption resources for Exact, StartsWith, EndsWith, Contains, Any,
    ''' GreaterThan and LessThan. Only Before and After have attribute-specific resources, and
    ''' unlisted values fall back to the enum name.
    ''' </summary>
    <Extension>
    Public Function GetCaption(comparisonType As AttributeComparisonType) As String
        Select Case comparisonType
            Case AttributeComparisonType.Any
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Any
            Case AttributeComparisonType.Exact
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Exact
            Case AttributeComparisonType.StartsWith
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_StartsWith
            Case AttributeComparisonType.EndsWith
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_EndsWith
            Case AttributeComparisonType.Contains
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Contains
            Case AttributeComparisonType.GreaterThan
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_GreaterThan
            Case AttributeComparisonType.LessThan
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_LessThan
            Case AttributeComparisonType.Before
                Return My.Resources.ExtensionMethods_GetCaption_AttributeComparisonType_Before
            Case AttributeComparisonType.After
                Return My.Resources.ExtensionMethods_GetCaption_AttributeComparisonType_After
            Case Else
                Return comparisonType.ToString
        End Select
    End Function

    ''' <summary>
    ''' Gets the display string for a <see cref="RemarkStatus"/>.
    ''' </summary>
    ''' <returns>The display string as <see cref="String"/>.</returns>
    <Extension>
    Public Function GetStatusText(ByVal remarkStatus As RemarkStatus) As String
        ' Unmodified and Published share the same caption. Unknown values return the literal
        ' "[nodata]" rather than throwing, so a new status shows that marker until it gets its own
        ' case.
        Select Case remarkStatus
            Case RemarkStatus.New
                Return My.Resources.ExtensionMethods_GetStatusText_RemarkStatus_New
            Case RemarkStatus.Modified
                Return My.Resources.ExtensionMethods_GetStatusText_RemarkStatus_Modified
            Case RemarkStatus.Unmodified, RemarkStatus.Published
                Return My.Resources.ExtensionMethods_GetStatusText_RemarkStatus_Unmodified
            Case Else
                Return "[nodata]"
        End Select
    End Function

    ''' <summary>
    ''' Gets the image container for the current <see cref="RemarkStatus"/>.
    ''' </summary>
    ''' <param name="remark">The current remark.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetStatusImage(ByVal remark As Remark) As IconContainer
        ' Chooses the icon from Enabled only: green bullet when enabled, red bullet when disabled,
        ' each with its own tooltip. The MobileRemark overload is identical, so a change here
        ' should be made there as well.
        If remark.Enabled Then
            Return New IconContainer(My.Resources.BulletGreen, My.Resources.ExtensionMethods_GetStatusImage_ImageTagEnabled, 1)
        Else
            Return New IconContainer(My.Resources.BulletRed, My.Resources.ExtensionMethods_GetStatusImage_ImageTagDisabled, 2)
        End If
    End Function

    ''' <summary>
    ''' Gets the status image container for the current <see cref="MobileRemark"/>.
    ''' </summary>
    ''' <param name="remark">The current mobile remark.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetStatusImage(ByVal remark As MobileRemark) As IconContainer
        ' Same mapping as the Remark overload, kept separate because MobileRemark is a distinct
        ' parameter type.
        If remark.Enabled Then
            Return New IconContainer(My.Resources.BulletGreen, My.Resources.ExtensionMethods_GetStatusImage_ImageTagEnabled, 1)
        Else
            Return New IconContainer(My.Resources.BulletRed, My.Resources.ExtensionMethods_GetStatusImage_ImageTagDisabled, 2)
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for a <see cref="DirectoryItem"/>.
    ''' </summary>
    ''' <param name="directoryItem">The directory item.</param>
    ''' <param name="isGlobalRestriction">Indicates whether the item is part of a global restriction.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal directoryItem As DirectoryService.Entity, Optional ByVal isGlobalRestriction As Boolean = False, Optional ByVal showWarning As Boolean = True) As IconContainer
        ' The warning icon wins only when all three conditions hold. An entity whose details have
        ' not been loaded is shown by its type even if it may not exist. Because greying happens
        ' only in the Else branch, the warning icon stays in colour under a global restriction.
        If showWarning AndAlso directoryItem.DetailsLoaded AndAlso Not directoryItem.IsFound Then
            Return New IconContainer(My.Resources.Warning, My.Resources.ExtensionMethods_GetTypeImage_InvalidEntity, 5)
        Else
            Dim icon As IconContainer

            ' The type checks run in order. Anything that is not a Computer, Group or
            ' OrganisationalUnit, including plain users and any other Entity subclass, gets the
            ' user icon.
            If TypeOf directoryItem Is DirectoryService.Computer Then
                icon = New IconContainer(My.Resources.ActiveDirectoryComputer, My.Resources.ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryComputer, 3)
            ElseIf TypeOf directoryItem Is DirectoryService.Group Then
                icon = New IconContainer(My.Resources.ActiveDirectoryGroup, My.Resources.ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryGroup, 2)
            ElseIf TypeOf directoryItem Is DirectoryService.OrganisationalUnit Then
                icon = New IconContainer(My.Resources.FolderBlank, My.Resources.ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryOrganisationalUnit, 4)
            Else
                icon = New IconContainer(My.Resources.ActiveDirectoryUser, My.Resources.ExtensionMethods_GetTypeImage_ImageTagActiveDirectoryUser, 1)
            End If

            ' Greying replaces Icon on the container just built, after the type was chosen, so the
            ' tooltip and tag stay those of the type.
            If isGlobalRestriction Then
                icon.Icon = Utils.UI.Drawing.Bitmap.ConvertToGrayscale(icon.Icon)
            End If

            Return icon
        End If
    End Function

    <Extension>
    Public Function GetTypeImage(scope As RestrictionScope, Optional ByVal isGlobalRestriction As Boolean = False) As IconContainer
        ' Only Exclude reacts to isGlobalRestriction: it gets a grey icon, the global tooltip and
        ' a different tag. Every other scope gets the coloured Include icon whatever the flag
        ' says.
        If scope = RestrictionScope.Exclude Then
            Return New IconContainer(If(isGlobalRestriction, Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.Exclude), My.Resources.Exclude),
                                     If(isGlobalRestriction, My.Resources.Common_TypeImage_ExcludeGlobal_Tooltip, My.Resources.Common_TypeImage_Exclude_Tooltip),
                                     If(isGlobalRestriction, 3, 2))
        Else
            Return New IconContainer(My.Resources.Include, My.Resources.Common_TypeImage_Include_Tooltip, 1)
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for an <see cref="Address"/>
    ''' </summary>
    ''' <param name="address">The address.</param>
    ''' <param name="isGlobalRestriction">Indicates whether the item is part of a global restriction.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal address As Address, Optional ByVal isGlobalRestriction As Boolean = False) As IconContainer
        ' TypeOf on a Nothing Value is False, so a missing value takes the range branch along with
        ' IpAddressRange. isGlobalRestriction greys only the icon; the tooltip stays the same.
        If TypeOf address.Value Is IpAddress Then
            Return New IconContainer(If(isGlobalRestriction, Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.Ip), My.Resources.Ip), My.Resources.Common_TypeImage_Address_Single_Tooltip, 1)
        Else
            Return New IconContainer(If(isGlobalRestriction, Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.IpPool), My.Resources.IpPool), My.Resources.Common_TypeImage_Address_Range_Tooltip, 2)
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for an <see cref="AddressGroup"/>.
    ''' </summary>
    ''' <param name="addressGroup">The address group.</param>
    ''' <param name="isGlobalRestriction">Indicates whether the item is part of a global restriction.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal addressGroup As AddressGroup, Optional ByVal isGlobalRestriction As Boolean = False) As IconContainer
        ' The global check comes first, so an empty group under a global restriction shows the
        ' regular group tooltip, not the empty one. Both branches show a grey icon and differ only
        ' in tooltip and tag.
        If isGlobalRestriction Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.IpPackage), My.Resources.Common_TypeImage_AddressGroup_Tooltip, 3)
        ElseIf addressGroup.IsEmpty Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.IpPackage), My.Resources.Common_TypeImage_AddressGroup_Empty_Tooltip, 5)
        Else
            Return New IconContainer(My.Resources.IpPackage, My.Resources.Common_TypeImage_AddressGroup_Tooltip, 4)
        End If
    End Function

    <Extension>
    Public Function GetTypeImage(ByVal attribute As Core.Attribute) As IconContainer
        ' Only ObjectType.User gets the user attribute icon; every other object type is shown with
        ' the computer attribute icon.
        If attribute.ObjectType = DirectoryService.ObjectType.User Then
            Return New IconContainer(My.Resources.AttributeUser, My.Resources.Common_TypeImage_Attribute_User_Tooltip, 1)
        Else
            Return New IconContainer(My.Resources.AttributeComputer, My.Resources.Common_TypeImage_Attribute_Computer_Tooltip, 2)
        End If
    End Function

    <Extension>
    Public Function GetTypeImage(attributeGroup As AttributeGroup) As IconContainer
        ' An empty attribute group is drawn in greyscale with its own tooltip, using the same
        ' convention as the other group overloads.
        If attributeGroup.IsEmpty Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.AttributePackage), My.Resources.Common_TypeImage_AttributeGroup_Empty_Tooltip, 3)
        Else
            Return New IconContainer(My.Resources.AttributePackage, My.Resources.Common_TypeImage_AttributeGroup_Tooltip, 2)
        End If
    End Function

    <Extension>
    Public Function GetTypeImage(ByVal attributePoolEntity As AttributePoolEntity, Optional ByVal isGlobalRestriction As Boolean = False) As IconContainer
        Dim image As IconContainer
        ' The CType casts pick the concrete overload at compile time. Without them, the call would
        ' bind back to this AttributePoolEntity overload and recurse. Anything that is not an
        ' Attribute is cast to AttributeGroup, so any other subclass throws InvalidCastException.
        If TypeOf attributePoolEntity Is Core.Attribute Then
            image = GetTypeImage(CType(attributePoolEntity, Core.Attribute))
        Else
            image = GetTypeImage(CType(attributePoolEntity, AttributeGroup))
        End If

        ' Greying is applied on top of whatever the concrete overload returned, including an empty
        ' group's icon that was already grey.
        If isGlobalRestriction Then
            image.Icon = Utils.UI.Drawing.Bitmap.ConvertToGrayscale(image.Icon)
        End If

        Return image
    End Function

    <Extension>
    Public Function GetTypeImage(application As Application) As IconContainer
        ' Two flags give four combinations. For example, HasTitles True with
        ' BlockProcessTermination True gives the locked window-title icon, and both False gives
        ' the plain application icon.
        If application.HasTitles Then
            If application.BlockProcessTermination Then
                Return New IconContainer(My.Resources.ApplicationWindowTitleLocked, My.Resources.Common_TypeImage_Application_WindowTitle_BlockedProcessTermination_Tooltip, 3)
            Else
                Return New IconContainer(My.Resources.ApplicationWindowTitle, My.Resources.Common_TypeImage_Application_WindowTitle_Tooltip, 4)
            End If
        Else
            If application.BlockProcessTermination Then
                Return New IconContainer(My.Resources.ApplicationLocked, My.Resources.Common_TypeImage_Application_BlockedProcessTermination_Tooltip, 1)
            Else
                Return New IconContainer(My.Resources.Application, My.Resources.Common_TypeImage_Application_Tooltip, 2)
            End If
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for an <see cref="ApplicationGroup"/>.
    ''' </summary>
    ''' <param name="applicationGroup">The application group.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal applicationGroup As ApplicationGroup) As IconContainer
        ' The blocked-termination check comes before the empty check. A group with any such
        ' application always shows the locked package icon.
        If applicationGroup.HasApplicationWithBlockedProcessTermination Then
            Return New IconContainer(My.Resources.ApplicationPackageLocked, My.Resources.Common_TypeImage_ApplicationGroup_WithApplicationWithBlockedProcessTermination_Tooltip, 2)
        ElseIf applicationGroup.IsEmpty Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.ApplicationPackage), My.Resources.Common_TypeImage_ApplicationGroup_Empty_Tooltip, 4)
        Else
            Return New IconContainer(My.Resources.ApplicationPackage, My.Resources.Common_TypeImage_ApplicationGroup_Tooltip, 3)
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for an <see cref="EmailAddress"/>
    ''' </summary>
    ''' <param name="emailAddress">The email address.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal emailAddress As EmailAddress) As IconContainer
        ' Returns the same icon and tooltip for every address; the argument's contents are not
        ' read.
        Return New IconContainer(My.Resources.Email, My.Resources.Common_TypeImage_EmailAddress_Tooltip, 1)
    End Function

    ''' <summary>
    ''' Gets the image container for an <see cref="EmailAddressGroup"/>.
    ''' </summary>
    ''' <param name="emailAddressGroup">The address group.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal emailAddressGroup As EmailAddressGroup) As IconContainer
        ' Empty groups are greyed with their own tooltip; otherwise the coloured package icon is
        ' used.
        If emailAddressGroup.IsEmpty Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.EmailPackage), My.Resources.Common_TypeImage_EmailAddressGroup_Empty_Tooltip, 3)
        Else
            Return New IconContainer(My.Resources.EmailPackage, My.Resources.Common_TypeImage_EmailAddressGroup_Tooltip, 2)
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for a <see cref="RemarkType"/>.
    ''' </summary>
    ''' <param name="remarkType">The remark type.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal remarkType As RemarkType) As IconContainer
        ' ApplicationSpecific and Static share one icon and tooltip. GeneralMobile reuses the
        ' general icon with its own tooltip, and unknown values get the general icon and tooltip
        ' with a separate tag.
        Select Case remarkType
            Case RemarkType.General
                Return New IconContainer(My.Resources.RemarkTypeGeneralSmall, My.Resources.ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneral, 1)
            Case RemarkType.ApplicationSpecific, RemarkType.Static
                Return New IconContainer(My.Resources.RemarkTypeApplicationSpecificSmall, My.Resources.ExtensionMethods_GetTypeImage_ImageTagRemarktypeApplicationSpecific, 2)
            Case RemarkType.GeneralMobile
                Return New IconContainer(My.Resources.RemarkTypeGeneralSmall, My.Resources.ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneralMobile, 3)
            Case Else
                Return New IconContainer(My.Resources.RemarkTypeGeneralSmall, My.Resources.ExtensionMethods_GetTypeImage_ImageTagRemarktypeGeneral, 4)
        End Select
    End Function

    ''' <summary>
    ''' Gets the image container for a <see cref="RemarkGroup"/>.
    ''' </summary>
    ''' <param name="remarkGroup">The remark group.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal remarkGroup As RemarkGroupBase) As IconContainer
        ' Checks the concrete subclass first, then PendingPublication. Any other RemarkGroupBase
        ' subclass throws NotImplementedException, so a new group type needs its own branch here.
        If TypeOf remarkGroup Is RemarkGroup Then
            If remarkGroup.PendingPublication Then
                Return New IconContainer(My.Resources.RemarkGroupUnpublished, My.Resources.RemarkGroupList_PublishingStatus_Unpublished, 2)
            Else
                Return New IconContainer(My.Resources.RemarkGroupPublished, My.Resources.RemarkGroupList_PublishingStatus_Published, 1)
            End If
        ElseIf TypeOf remarkGroup Is MobileRemarkGroup Then
            If remarkGroup.PendingPublication Then
                Return New IconContainer(My.Resources.MobileRemarkGroupUnpublished, My.Resources.RemarkGroupList_PublishingStatus_Unpublished, 4)
            Else
                Return New IconContainer(My.Resources.MobileRemarkGroupPublished, My.Resources.RemarkGroupList_PublishingStatus_Published, 3)
            End If
        Else
            Throw New NotImplementedException
        End If
    End Function

    ''' <summary>
    ''' Gets the image container for a <see cref="RemarkTemplate"/>.
    ''' </summary>
    ''' <param name="template">The remark template.</param>
    ''' <returns>An <see cref="IconContainer"/>.</returns>
    <Extension>
    Public Function GetTypeImage(template As RemarkTemplate) As IconContainer
        ' Returns a fixed icon and caption for every template; the argument is not read.
        Return New IconContainer(My.Resources.RemarkTemplateSmall, My.Resources.RemarkTemplateList_Type_RemarkTemplate, 1)
    End Function


    ''' <summary>
    ''' Gets the image container for a <see cref="PresentationType"/>.
    ''' </summary>
    ''' <param name="presentationType">The presentatione type.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal presentationType As PresentationType) As IconContainer
        ' Only Fullscreen and Insertion have their own images. Every other value, including any
        ' new member, is shown as silent.
        Select Case presentationType
            Case presentationType.Fullscreen
                Return New IconContainer(My.Resources.NotificationFullscreenTiny, My.Resources.ExtensionMethods_GetTypeImage_PresentationType_Fullscreen, 1)
            Case presentationType.Insertion
                Return New IconContainer(My.Resources.NotificationInsertionTiny, My.Resources.ExtensionMethods_GetTypeImage_PresentationType_Insertion, 2)
            Case Else
                Return New IconContainer(My.Resources.NotificationSilentTiny, My.Resources.ExtensionMethods_GetTypeImage_PresentationType_Silent, 3)
        End Select
    End Function

    ''' <summary>
    ''' Gets the image container for a <see cref="TimeSpecification"/>.
    ''' </summary>
    ''' <param name="timeSpecification">The time specification.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(timeSpecification As TimeSpecification) As IconContainer
        ' Only Local gets the local clock. Any other value is shown as UTC.
        Select Case timeSpecification
            Case TimeSpecification.Local
                Return New IconContainer(My.Resources.ClockLocal, My.Resources.Common_TimeSpecification_Local, 1)
            Case Else
                Return New IconContainer(My.Resources.ClockUTC, My.Resources.Common_TimeSpecification_UTC, 2)
        End Select
    End Function

    ''' <summary>
    ''' Gets the image container for a <see cref="DirectoryServiceType"/>.
    ''' </summary>
    ''' <param name="directoryServiceType">The directory service type.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal directoryServiceType As DirectoryServiceType) As IconContainer
        ' The tooltip comes from GetCaption(DirectoryServiceType), so captions and tooltips stay
        ' identical. Any type other than the two named ones gets the third directory icon.
        Select Case directoryServiceType
            Case DirectoryServiceType.ActiveDirectory
                Return New IconContainer(My.Resources.DirectoryServiceMicrosoft, GetCaption(directoryServiceType), 1)
            Case DirectoryServiceType.AzureActiveDirectory
                Return New IconContainer(My.Resources.DirectoryServiceMicrosoftAzure, GetCaption(directoryServiceType), 2)
            Case Else
                Return New IconContainer(My.Resources.DirectoryServiceNovell, GetCaption(directoryServiceType), 3)
        End Select
    End Function

    <Extension>
    Public Function GetTypeImage(endpoint As Endpoints.PublishEndpoint) As IconContainer
        ' Select Case True runs the TypeOf tests in order and takes the first match, so a subclass
        ' of a listed endpoint type must be listed before its base. Unlisted endpoint types throw
        ' NotImplementedException. The CType casts select the concrete overload at compile time;
        ' without them, the calls would recurse into this method.
        Select Case True
            Case TypeOf endpoint Is Endpoints.FileEndpoint
                Return GetTypeImage(CType(endpoint, Endpoints.FileEndpoint))
            Case TypeOf endpoint Is Endpoints.FtpEndpoint
                Return GetTypeImage(CType(endpoint, Endpoints.FtpEndpoint))
            Case TypeOf endpoint Is Endpoints.WebDavEndpoint
                Return GetTypeImage(CType(endpoint, Endpoints.WebDavEndpoint))
            Case TypeOf endpoint Is FirebaseRealtimeDatabaseEndpoint
                Return GetTypeImage(CType(endpoint, FirebaseRealtimeDatabaseEndpoint))
            Case TypeOf endpoint Is Endpoints.AzureBlobStorageEndpoint
                Return GetTypeImage(CType(endpoint, Endpoints.AzureBlobStorageEndpoint))
            Case TypeOf endpoint Is Endpoints.MongoDbAtlasEndpoint
                Return GetTypeImage(CType(endpoint, Endpoints.MongoDbAtlasEndpoint))
            Case Else
                Throw New NotImplementedException
        End Select
    End Function


    ''' <summary>
    ''' Each concrete endpoint overload returns a fixed icon and caption resource, with a tag that
    ''' is different for each endpoint type.
    ''' </summary>
    <Extension>
    Public Function GetTypeImage(fileEndpoint As Endpoints.FileEndpoint) As IconContainer
        Return New IconContainer(My.Resources.EndpointFile, My.Resources.EndpointCaptionFile, 0)
    End Function

    <Extension>
    Public Function GetTypeImage(ftpEndpoint As Endpoints.FtpEndpoint) As IconContainer
        Return New IconContainer(My.Resources.EndpointFtp, My.Resources.EndpointCaptionFtp, 1)
    End Function

    <Extension>
    Public Function GetTypeImage(webDavEndpoint As Endpoints.WebDavEndpoint) As IconContainer
        Return New IconContainer(My.Resources.EndpointWebDav, My.Resources.EndpointCaptionWebDav, 2)
    End Function

    <Extension>
    Public Function GetTypeImage(firebaseRealtimeDatabaseEndpoint As FirebaseRealtimeDatabaseEndpoint) As IconContainer
        Return New IconContainer(My.Resources.EndpointDatabase, My.Resources.EndpointCaptionFirebaseRealtimeDatabase, 3)
    End Function

    <Extension>
    Public Function GetTypeImage(azureBlobStorageEndpoint As Endpoints.AzureBlobStorageEndpoint) As IconContainer
        Return New IconContainer(My.Resources.EndpointAzureBlobStorage, My.Resources.EndpointCaptionAzureBlobStorage, 4)
    End Function

    <Extension>
    Public Function GetTypeImage(mongoDbAtlasEndpoint As Endpoints.MongoDbAtlasEndpoint) As IconContainer
        Return New IconContainer(My.Resources.EndpointMongoDbAtlas, My.Resources.EndpointCaptionMongoDbAtlas, 5)
    End Function

    ''' <summary>
    ''' Same icon and caption as the Domain branch of the RegistrationOptionReference overload, so
    ''' both views show a domain the same way.
    ''' </summary>
    <Extension>
    Public Function GetTypeImage(domainRegistration As DomainRegistration) As IconContainer
        Return New IconContainer(My.Resources.Domain, My.Resources.Common_Caption_Domain, 0)
    End Function

    ''' <summary>
    ''' Matches the Code branch of the RegistrationOptionReference overload.
    ''' </summary>
    <Extension>
    Public Function GetTypeImage(codeRegistration As CodeRegistration) As IconContainer
        Return New IconContainer(My.Resources.Code, My.Resources.Common_Caption_Code, 1)
    End Function

    <Extension>
    Public Function GetTypeImage(registryEntry As RegistryEntry) As IconContainer
        ' Returns a fixed icon and tooltip for every registry entry.
        Return New IconContainer(My.Resources.Registry, My.Resources.Common_TypeImage_RegistryEntry_Tooltip, 0)
    End Function

    <Extension>
    Public Function GetTypeImage(registryGroup As RegistryGroup) As IconContainer
        ' Empty registry groups are greyed with their own tooltip.
        If registryGroup.IsEmpty Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.RegistryPackage), My.Resources.Common_TypeImage_RegistryGroup_Empty_Tooltip, 2)
        Else
            Return New IconContainer(My.Resources.RegistryPackage, My.Resources.Common_TypeImage_RegistryGroup_Tooltip, 1)
        End If
    End Function

    <Extension>
    Public Function GetTypeImage(registryPoolEntity As RegistryPoolEntity, Optional ByVal isGlobalRestriction As Boolean = False) As IconContainer
        Dim image As IconContainer
        ' Same dispatch as the attribute pool overload. The casts select the concrete overload,
        ' and any non-RegistryEntry is cast to RegistryGroup.
        If TypeOf registryPoolEntity Is RegistryEntry Then
            image = GetTypeImage(CType(registryPoolEntity, RegistryEntry))
        Else
            image = GetTypeImage(CType(registryPoolEntity, RegistryGroup))
        End If

        If isGlobalRestriction Then
            image.Icon = Utils.UI.Drawing.Bitmap.ConvertToGrayscale(image.Icon)
        End If

        Return image
    End Function

    <Extension>
    Public Function GetTypeImage(teamsChannel As MicrosoftTeamsChannel) As IconContainer
        ' IncomingWebhook gets the warning icon, and its caption includes the deprecation warning
        ' because GetCaption's includeDeprecatedWarning defaults to True. Workflow gets the normal
        ' icon. Other values show the raw enum name.
        Select Case teamsChannel.ChannelType
            Case MicrosoftTeamsChannelType.IncomingWebhook
                Return New IconContainer(My.Resources.Warning, GetCaption(teamsChannel.ChannelType), 0)
            Case MicrosoftTeamsChannelType.Workflow
                Return New IconContainer(My.Resources.MicrosoftTeams, GetCaption(teamsChannel.ChannelType), 1)
            Case Else
                Return New IconContainer(My.Resources.MicrosoftTeams, teamsChannel.ChannelType.ToString, 2)
        End Select
    End Function

    <Extension>
    Public Function GetTypeImage(teamsGroup As MicrosoftTeamsGroup) As IconContainer
        ' Emptiness is checked before webhooks. TeamsChannels is enumerated as key/value pairs, so
        ' c.Value is the channel. A single IncomingWebhook channel is enough to switch to the
        ' warning icon.
        If teamsGroup.IsEmpty Then
            Return New IconContainer(Utils.UI.Drawing.Bitmap.ConvertToGrayscale(My.Resources.MicrosoftTeamsPackage), My.Resources.Common_TypeImage_MicrosoftTeamsGroup_Empty_Tooltip, 2)
        ElseIf teamsGroup.TeamsChannels.Any(Function(c) c.Value.ChannelType = MicrosoftTeamsChannelType.IncomingWebhook) Then
            Return New IconContainer(My.Resources.Warning, My.Resources.Common_TypeImage_MicrosoftTeamsGroup_WithIncomingWebhooks_Tooltip, 1)
        Else
            Return New IconContainer(My.Resources.MicrosoftTeamsPackage, My.Resources.Common_TypeImage_MicrosoftTeamsGroup_Tooltip, 1)
        End If
    End Function


    ''' <summary>
    ''' Gets the image container for a <see cref="MicrosoftTeamsPoolEntity"/>.
    ''' </summary>
    ''' <param name="teamsPoolEntity">The remark type.</param>
    ''' <param name="isGlobalRestriction">Indicates whether the item is part of a global restriction.</param>
    ''' <returns>An <see cref="IconContainer"/> to be displayed.</returns>
    <Extension>
    Public Function GetTypeImage(ByVal teamsPoolEntity As MicrosoftTeamsPoolEntity, Optional ByVal isGlobalRestriction As Boolean = False) As IconContainer

        Dim image As IconContainer
        ' Same dispatch and greying pattern as the attribute and registry pool overloads; anything
        ' that is not a channel is cast to MicrosoftTeamsGroup.
        If TypeOf teamsPoolEntity Is MicrosoftTeamsChannel Then
            image = GetTypeImage(CType(teamsPoolEntity, MicrosoftTeamsChannel))
        Else
            image = GetTypeImage(CType(teamsPoolEntity, MicrosoftTeamsGroup))
        End If

        If isGlobalRestriction Then
            image.Icon = Utils.UI.Drawing.Bitmap.ConvertToGrayscale(image.Icon)
        End If

        Return image
    End Function

    <Extension>
    Public Function GetTypeImage(ByVal registrationOptionReference As RegistrationOptionReference) As IconContainer
        ' Only Domain and Code are mapped, and any other RegistrationOptionType throws
        ' NotImplementedException.
        Select Case registrationOptionReference.Type
            Case RegistrationOptionType.Domain
                Return New IconContainer(My.Resources.Domain, My.Resources.Common_Caption_Domain, 0)
            Case RegistrationOptionType.Code
                Return New IconContainer(My.Resources.Code, My.Resources.Common_Caption_Code, 1)
            Case Else
                Throw New NotImplementedException
        End Select
    End Function

    ''' <summary>
    ''' Determines the correct icon and returns it via data container.
    ''' </summary>
    ''' <param name="domainRegistration">A <see cref="DomainRegistration"/></param>
    ''' <returns>An <see cref="IconContainer"/> containing an icon, the text for the tooltip and the image tag of the icon.</returns>
    <Extension>
    Public Function GetStatusImage(domainRegistration As DomainRegistration) As IconContainer
        ' The Status value itself becomes the tag. Only Verified gets the plain domain icon; every
        ' other status gets the warning icon and the unverified caption.
        Select Case domainRegistration.Status
            Case DomainRegistration.RegistrationStatus.Verified
                Return New IconContainer(My.Resources.Domain, My.Resources.DomainRegistrationCaption, domainRegistration.Status)
            Case Else
                Return New IconContainer(My.Resources.DomainWithWarning, My.Resources.DomainRegistrationCaptionUnverified, domainRegistration.Status)
        End Select
    End Function

    <Extension>
    Public Function GetStatusImage(codeRegistration As CodeRegistration) As IconContainer
        ' IsValid alone decides: valid codes get the plain code icon, and invalid ones get the
        ' warning icon with the expired caption.
        If codeRegistration.IsValid Then
            Return New IconContainer(My.Resources.Code, My.Resources.CodeRegistrationCaption, 1)
        Else
            Return New IconContainer(My.Resources.CodeWithWarning, My.Resources.CodeRegistrationCaptionExpired, 0)
        End If
    End Function

    ''' <summary>
    ''' Converts a <see cref="Date"/> into a string with an optional <see cref="TimeOfDay"/>.
    ''' </summary>
    ''' <param name="dateTime">The date/time object.</param>
    ''' <param name="includeTime">Determines whether time should be included or not.</param>
    ''' <returns>The formatted date/time.</returns>
    <Extension>
    Public Function GetDateAndTimeString(ByVal dateTime As Date, Optional ByVal includeTime As Boolean = True, Optional ByVal dateFormat As String = "d") As String
        ' The date part uses dateFormat, where "d" is the culture's short date pattern, but the
        ' time part is always ToShortTimeString whatever dateFormat says. A value at 14:30
        ' therefore gives the short date, a space, then the culture's short time.
        If includeTime Then
            Return String.Format("{0} {1}", dateTime.ToString(dateFormat), dateTime.ToShortTimeString)
        Else
            Return dateTime.ToString(dateFormat)
        End If
    End Function

    <Extension>
    Public Function GetAddressString(address As Address) As String
        ' A Nothing value returns a fixed marker string. An IpAddress returns its inner value's
        ' text. Everything else is cast to IpAddressRange, producing lower, space, hyphen, space,
        ' upper, and any other type throws InvalidCastException.
        If address.Value Is Nothing Then
            Return "[nodata] (F607)"
        ElseIf TypeOf address.Value Is IpAddress Then
            Return CType(address.Value, IpAddress).Value.ToString
        Else
            With CType(address.Value, IpAddressRange)
                Return String.Format("{0} - {1}", .LowerAddress.ToString, .UpperAddress.ToString)
            End With
        End If
    End Function

    <Extension>
    Public Function GetAddressString(address As EmailAddress) As String
        ' A Nothing value returns a fixed marker string; otherwise the stored text is returned
        ' unchanged.
        If address.Value Is Nothing Then
            Return "[nodata] (B9C0)"
        Else
            Return address.Value
        End If
    End Function


    <Extension>
    Public Function GetLanguageString(address As EmailAddress) As String
        ' Uses the language's DisplayName when one is set, and the default culture caption when it
        ' is Nothing.
        If Not address.Language Is Nothing Then
            Return address.Language.DisplayName
        Else
            Return My.Resources.Common_Culture_Default
        End If
    End Function

    <Extension>
    Public Function GetTimezoneString(address As EmailAddress) As String
        ' Uses the time zone's DisplayName when set, and the default time zone caption when it is
        ' Nothing.
        If Not address.Timezone Is Nothing Then
            Return address.Timezone.DisplayName
        Else
            Return My.Resources.Common_Timezone_Default
        End If
    End Function

    <Extension>
    Public Function GetLanguageString(addressGroup As EmailAddressGroup) As String
        ' Collects each address's language caption, keeps only the first occurrence of each one by
        ' exact string match, and joins them with ", " in enumeration order. For example, captions
        ' A, B, A give "A, B". Addresses without a language all contribute the default caption
        ' once, and an empty group gives "".
        Dim str As New StringBuilder
        Dim dic As New HashSet(Of String)
        For Each item In addressGroup.Addresses
            Dim language As String = GetLanguageString(item.Value)
            If (Not dic.Contains(language)) Then
                If str.Length > 0 Then
                    str.Append(", ")
                End If
                dic.Add(language)
                str.Append(language)

            End If
        Next

        Return str.ToString
    End Function

    <Extension>
    Public Function GetTimezoneString(addressGroup As EmailAddressGroup) As String
        ' Same de-duplicating join as the group language overload, applied to time zone captions.
        Dim str As New StringBuilder
        Dim dic As New HashSet(Of String)
        For Each item In addressGroup.Addresses
            Dim timezone As String = GetTimezoneString(item.Value)
            If (Not dic.Contains(timezone)) Then
                If str.Length > 0 Then
                    str.Append(", ")
                End If
                dic.Add(timezone)
                str.Append(timezone)

            End If
        Next

        Return str.ToString
    End Function

    <Extension>
    Public Function GetLanguageString(channel As MicrosoftTeamsChannel) As String
        ' Same fallback as the EmailAddress overload: DisplayName when Language is set, the
        ' default culture caption otherwise.
        If Not channel.Language Is Nothing Then
            Return channel.Language.DisplayName
        Else
            Return My.Resources.Common_Culture_Default
        End If
    End Function

    <Extension>
    Public Function GetTimezoneString(channel As MicrosoftTeamsChannel) As String
        ' Same fallback as the EmailAddress overload for time zones.
        If Not channel.Timezone Is Nothing Then
            Return channel.Timezone.DisplayName
        Else
            Return My.Resources.Common_Timezone_Default
        End If
    End Function

    <Extension>
    Public Function GetLanguageString(group As MicrosoftTeamsGroup) As String
        ' Same de-duplicating join as the address group overload, over the group's channels, using
        ' each pair's Value.
        Dim str As New StringBuilder
        Dim dic As New HashSet(Of String)
        For Each item In group.TeamsChannels
            Dim language As String = GetLanguageString(item.Value)
            If (Not dic.Contains(language)) Then
                If str.Length > 0 Then
                    str.Append(", ")
                End If
                dic.Add(language)
                str.Append(language)

            End If
        Next

        Return str.ToString
    End Function

    <Extension>
    Public Function GetTimezoneString(group As MicrosoftTeamsGroup) As String
        ' De-duplicating join of channel time zone captions, same pattern as the other group
        ' overloads.
        Dim str As New StringBuilder
        Dim dic As New HashSet(Of String)
        For Each item In group.TeamsChannels
            Dim timezone As String = GetTimezoneString(item.Value)
            If (Not dic.Contains(timezone)) Then
                If str.Length > 0 Then
                    str.Append(", ")
                End If
                dic.Add(timezone)
                str.Append(timezone)

            End If
        Next

        Return str.ToString
    End Function

    ''' <summary>
    ''' Gets the caption text for a <see cref="DirectoryServiceType"/>.
    ''' </summary>
    ''' <returns>The caption text as <see cref="String"/>.</returns>
    <Extension>
    Public Function GetCaption(ByVal directoryServiceType As DirectoryServiceType) As String
        ' Unlisted types fall back to the enum name. GetTypeImage(DirectoryServiceType) uses this
        ' caption as its tooltip, so captions and tooltips change together.
        Dim text As String
        Select Case directoryServiceType
            Case DirectoryServiceType.ActiveDirectory
                text = My.Resources.ExtensionMethods_GetCaption_DirectoryServiceType_ActiveDirectory
            Case DirectoryServiceType.AzureActiveDirectory
                text = My.Resources.ExtensionMethods_GetCaption_DirectoryServiceType_AzureActiveDirectory
            Case DirectoryServiceType.eDirectory
                text = My.Resources.ExtensionMethods_GetCaption_DirectoryServiceType_eDirectory
            Case Else
                text = directoryServiceType.ToString
        End Select

        Return text
    End Function

    <Extension>
    Public Function GetCaption(ByVal source As IDirectoryServiceSource) As String
        ' Nothing gives the current-domain caption. A source that is not a settings source gives
        ' that caption followed by its name in brackets, so a source named "corp" gives the
        ' caption plus " [corp]". A settings source shows its name alone.
        If source IsNot Nothing Then
            Dim name As String = source.Name
            If Not source.IsSettingsSource Then
                Return $"{My.Resources.Common_CurrentDomain} [{name}]"
            Else
                Return name
            End If
        Else
            Return My.Resources.Common_CurrentDomain
        End If
    End Function

    ''' <summary>
    ''' Gets the secondary caption text for an output <see cref="OutputFormatType"/>.
    ''' </summary>
    ''' <param name="outputFormat">An <see cref="OutputFormatType"/> value.</param>
    ''' <returns>The caption text a <see cref="String"/>.</returns>
    <Extension>
    Public Function GetCaption(ByVal outputFormat As OutputFormatType) As String
        ' Default shows the default output format caption. Other values show the enum name.
        If outputFormat = OutputFormatType.Default Then
            Return My.Resources.Endpoint_OutputFormat_Default
        Else
            Return outputFormat.ToString
        End If
    End Function

    <Extension>
    Public Function GetCaption(ByVal outputFormat As OutputFormat) As String
        ' Delegates to the OutputFormatType overload, so only the Default type is localized and
        ' every other type shows its enum name.
        Return GetCaption(outputFormat.Type)
    End Function

    ''' <summary>
    ''' Gets the secondary caption text for a <see cref="CodeRegistration"/>
    ''' </summary>
    ''' <param name="code">The code registration.</param>
    ''' <returns>The secondary caption text as <see cref="String"/>.</returns>
    <Extension>
    Public Function GetCaption(ByVal code As CodeRegistration) As String
        ' The label is appended only when it has non-whitespace text. Nothing concatenates as an
        ' empty string. For example, Code "X1" with Label "Pilot" gives "X1 (Pilot)", and with
        ' Label "  " gives "X1".
        Return code.Code & If(String.IsNullOrWhiteSpace(code.Label), Nothing, String.Format(" ({0})", code.Label))
    End Function

    <Extension>
    Public Function GetCaption(ByVal domain As DomainRegistration) As String
        ' The domain name is used as is, without any status or decoration.
        Return domain.DomainName
    End Function

    <Extension>
    Public Function GetContentString(ByVal attribute As Core.Attribute) As String
        ' Builds filter text of the form name, operator, quoted value. Any skips the value
        ' entirely and yields "name = *". The other comparison types first turn the typed value
        ' into text.
        Dim result As New StringBuilder
        Dim name As String = attribute.AttributeName

        If attribute.ComparisonType = AttributeComparisonType.Any Then
            result.AppendFormat("{0} = *", name)
        Else
            ' The value stays empty when attribute.Value is Nothing or of an unlisted type, which
            ' yields text such as "name = ''".
            Dim value As String = String.Empty
            If TypeOf attribute.Value Is AttributeComparisonValueString Then
                value = CType(attribute.Value, AttributeComparisonValueString).Value
            ElseIf TypeOf attribute.Value Is AttributeComparisonValueBoolean Then
                ' Uses the wrapper's own ToString, not an inner Value property, unlike the other
                ' value types.
                value = CType(attribute.Value, AttributeComparisonValueBoolean).ToString
            ElseIf TypeOf attribute.Value Is AttributeComparisonValueDateTime Then
                ' Stored dates are converted to local time first, because ToLiteralDateTime
                ' compares against the local date for today, yesterday and tomorrow.
                value = CType(attribute.Value, AttributeComparisonValueDateTime).Value.ToLocalTime.ToLiteralDateTime
            ElseIf TypeOf attribute.Value Is AttributeComparisonValueInteger Then
                value = CType(attribute.Value, AttributeComparisonValueInteger).Value.ToString
            ElseIf TypeOf attribute.Value Is AttributeComparisonValueLong Then
                Dim currentAttributeValue As AttributeComparisonValueLong = CType(attribute.Value, AttributeComparisonValueLong)
                ' The raw number is the default. For attributes listed in
                ' LARGE_INTEGER_AS_DATETIME_ATTRIBUTES whose source is Nothing or ActiveDirectory,
                ' the number is read as a Windows file time (100-nanosecond ticks since 1601 UTC),
                ' and Date.FromFileTime returns it in local time.
                value = currentAttributeValue.Value.ToString
                If (attribute.Source Is Nothing OrElse attribute.Source.Type = DirectoryServiceType.ActiveDirectory) AndAlso ActiveDirectorySource.LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(name) Then
                    ' Long.MaxValue is shown as the never caption, and zero keeps the plain "0",
                    ' because neither is converted to a date.
                    If currentAttributeValue.Value = Long.MaxValue Then
                        value = My.Resources.Common_Never
                    ElseIf Not currentAttributeValue.Value = 0 Then
                        ' Date.FromFileTime throws ArgumentOutOfRangeException for negative or
                        ' too-large values. The exception is swallowed, so the numeric text set
                        ' earlier is shown.
                        Try
                            value = Date.FromFileTime(currentAttributeValue.Value).ToLiteralDateTime
                        Catch ex As Exception
                        End Try
                    End If
                End If
            ElseIf TypeOf attribute.Value Is AttributeComparisonValueBinary Then
                ' The binary value's Value is used directly as the displayed text.
                value = CType(attribute.Value, AttributeComparisonValueBinary).Value
            End If

            ' Wildcards mark the match kind: StartsWith with "abc" gives "name = 'abc*'" and
            ' Contains gives "name = '*abc*'". Before and After reuse the LessThan and GreaterThan
            ' symbols. A comparison type not listed here appends nothing, so the result is "".
            Select Case attribute.ComparisonType
                Case AttributeComparisonType.Exact
                    result.AppendFormat("{0} = '{1}'", name, value)
                Case AttributeComparisonType.StartsWith
                    result.AppendFormat("{0} = '{1}*'", name, value)
                Case AttributeComparisonType.Contains
                    result.AppendFormat("{0} = '*{1}*'", name, value)
                Case AttributeComparisonType.EndsWith
                    result.AppendFormat("{0} = '*{1}'", name, value)
                Case AttributeComparisonType.GreaterThan
                    result.AppendFormat("{0} ≥ '{1}'", name, value)
                Case AttributeComparisonType.LessThan
                    result.AppendFormat("{0} ≤ '{1}'", name, value)
                Case AttributeComparisonType.Before
                    result.AppendFormat("{0} ≤ '{1}'", name, value)
                Case AttributeComparisonType.After
                    result.AppendFormat("{0} ≥ '{1}'", name, value)
            End Select
        End If

        Return result.ToString
    End Function

    ''' <summary>
    ''' Find a <see cref="TreeNode"/> within a <see cref="TreeNodeCollection"/> or its child nodes by its name.
    ''' </summary>
    ''' <param name="nodes">A <see cref="TreeNodeCollection"/>.</param>
    ''' <param name="name">The name to search for.</param>
    ''' <param name="searchAllChildren">Indicates whether child nodes should be searched recursively or not.</param>
    ''' <returns>The matching <see cref="TreeNode"/> or <c>Nothing</c> if none was found.</returns>
    ''' <remarks>
    ''' This method loops through all <see cref="TreeNode"/> objects in the given <paramref name="nodes"/> collection. 
    ''' If <paramref name="searchAllChildren"/> is <c>True</c>, it then calls itself for each node with the current node's children collection
    ''' as new <paramref name="nodes"/>. 
    ''' </remarks>
    <Extension>
    Public Function FindByName(nodes As TreeNodeCollection, name As String, searchAllChildren As Boolean) As TreeNode
        ' Checks every node at this level before recursing, so a direct child wins over a deeper
        ' node with the same name. Deeper levels are then searched subtree by subtree, and the
        ' first hit returns. Names are compared with VB's = operator, which follows the project's
        ' Option Compare setting.
        For Each node As TreeNode In nodes
            If node.Name = name Then Return node
        Next

        ' With searchAllChildren False, only the given collection is searched. RestoreNavigation
        ' relies on this to match one path segment per level.
        If searchAllChildren Then
            For Each node As TreeNode In nodes
                Dim result As TreeNode = FindByName(node.Nodes, name, searchAllChildren)
                If result IsNot Nothing Then Return result
            Next
        End If

        Return Nothing
    End Function

    <Extension>
    Public Function TrimPathQuotes(input As String) As String
        ' Trims whitespace first, then double-quote and NUL characters from both ends. Whitespace
        ' inside the quotes therefore survives: ` " a " ` becomes `" a "`, then ` a `.
        Return input.Trim.Trim(ChrW(&H22), ChrW(0))
    End Function

    <Extension>
    Public Sub Open(uri As Uri)
        ' File URIs pass OriginalString, which is the path text as it was given, so it is not
        ' percent-escaped. Other URIs pass AbsoluteUri, the escaped absolute form. Either way, the
        ' string is handed to Process.Start.
        If uri.IsFile Then
            Diagnostics.Process.Start(uri.OriginalString)
        Else
            Diagnostics.Process.Start(uri.AbsoluteUri)
        End If
    End Sub

    ''' <summary>
    ''' Deselects a <see cref="DataGridViewRow"/> when it is no longer visible (due to filtering) after it has been selected with it's checkbox.
    ''' </summary>
    ''' <param name="row">The data grid row.</param>
    <Extension>
    Public Sub DeselectWhenInvisible(row As DataGridViewRow)
        ' Only rows that are both hidden and selected are changed. Visible rows and unselected
        ' rows are left untouched.
        If Not row.Visible AndAlso row.Selected Then
            row.Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Hack for Windows 10 Version checking
    ''' </summary>
    <Extension>
    Public Function ToStringOrNotAvailable(version As System.Version, Optional fieldCount As Integer = 3) As String

        ' Returns the not-available caption when fieldCount is 0 or every component is zero or
        ' below. Build and Revision are -1 when unset, so "0.0" counts as not available.
        If fieldCount = 0 OrElse (version.Major <= 0 AndAlso version.Minor <= 0 AndAlso version.Build <= 0 AndAlso version.Revision <= 0) Then
            Return My.Resources.Common_NotAvailable
        Else
            Try
                ' Version.ToString(n) throws ArgumentException when n exceeds the number of
                ' defined components or 4. For example, "10.0" with fieldCount 3 throws, the retry
                ' with 2 returns "10.0", and counts above 4 step down to 4 the same way.
                Return version.ToString(fieldCount)
            Catch ex As Exception
                Return ToStringOrNotAvailable(version, fieldCount - 1)
            End Try

        End If

    End Function

    <Extension>
    Public Function GetCaption(ByVal errorType As RemarkValidationErrorType) As String
        ' Each validation error maps to its CLI error text resource. Any value without a case
        ' returns its enum name, so new error types still produce readable output.
        Select Case errorType
            Case RemarkValidationErrorType.StartTimeAfterEndTime
                Return My.Resources.CLI_ErrorText_StartTimeAfterEndTime
            Case RemarkValidationErrorType.StartTimeAndEndTimeEqual
                Return My.Resources.CLI_ErrorText_StartTimeAndEndTimeEqual
            Case RemarkValidationErrorType.ReasonMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_ReasonMissingDefaultLocalization
            Case RemarkValidationErrorType.ReasonMissingLocalization
                Return My.Resources.CLI_ErrorText_ReasonMissingLocalization
            Case RemarkValidationErrorType.MessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_MessageMissingDefaultLocalization
            Case RemarkValidationErrorType.MessageMissingLocalization
                Return My.Resources.CLI_ErrorText_MessageMissingLocalization
            Case RemarkValidationErrorType.PresentationTypeInvalid
                Return My.Resources.CLI_ErrorText_PresentationTypeInvalid
            Case RemarkValidationErrorType.WarningsMissing
                Return My.Resources.CLI_ErrorText_WarningsMissing
            Case RemarkValidationErrorType.WarningTimeAfterStartTime
                Return My.Resources.CLI_ErrorText_WarningTimeAfterStartTime
            Case RemarkValidationErrorType.WarningMessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_WarningMessageMissingDefaultLocalization
            Case RemarkValidationErrorType.WarningMessageMissingLocalization
                Return My.Resources.CLI_ErrorText_WarningMessageMissingLocalization
            Case RemarkValidationErrorType.WarningPresentationTypeInvalid
                Return My.Resources.CLI_ErrorText_WarningPresentationTypeInvalid
            Case RemarkValidationErrorType.StatusUpdatesMissing
                Return My.Resources.CLI_ErrorText_StatusUpdatesMissing
            Case RemarkValidationErrorType.StatusUpdateTimeInvalid
                Return My.Resources.CLI_ErrorText_StatusUpdateTimeInvalid
            Case RemarkValidationErrorType.StatusUpdateMessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_StatusUpdateMessageMissingDefaultLocalization
            Case RemarkValidationErrorType.StatusUpdateMessageMissingLocalization
                Return My.Resources.CLI_ErrorText_StatusUpdateMessageMissingLocalization
            Case RemarkValidationErrorType.StatusUpdatePresentationTypeInvalid
                Return My.Resources.CLI_ErrorText_StatusUpdatePresentationTypeInvalid
            Case RemarkValidationErrorType.ResolveMessageDisplayDurationInvalid
                Return My.Resources.CLI_ErrorText_ResolveMessageDisplayDurationInvalid
            Case RemarkValidationErrorType.ResolveMessagePresentationTypeInvalid
                Return My.Resources.CLI_ErrorText_ResolveMessagePresentationTypeInvalid
            Case RemarkValidationErrorType.ResolveMessageMessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_ResolveMessageMessageMissingDefaultLocalization
            Case RemarkValidationErrorType.ResolveMessageMessageMissingLocalization
                Return My.Resources.CLI_ErrorText_ResolveMessageMessageMissingLocalization
            Case RemarkValidationErrorType.ApplicationRestrictionMissing
                Return My.Resources.CLI_ErrorText_ApplicationRestrictionMissing
            Case RemarkValidationErrorType.NoApplicationGroupWithApplication
                Return My.Resources.CLI_ErrorText_NoApplicationGroupWithApplication
            Case RemarkValidationErrorType.NetworkRestrictionMissing
                Return My.Resources.CLI_ErrorText_NetworkRestrictionMissing
            Case RemarkValidationErrorType.NoNetworkGroupWithNetworkObjects
                Return My.Resources.CLI_ErrorText_NoNetworkGroupWithNetworkObjects
            Case RemarkValidationErrorType.DirectoryServiceObjectRestrictionMissing
                Return My.Resources.CLI_ErrorText_DirectoryServiceObjectRestrictionMissing
            Case RemarkValidationErrorType.DirectoryServiceAttributeRestrictionMissing
                Return My.Resources.CLI_ErrorText_DirectoryServiceAttributeRestrictionMissing
            Case RemarkValidationErrorType.NoDirectoryServiceAttributeGroupWithAttributes
                Return My.Resources.CLI_ErrorText_NoDirectoryServiceAttributeGroupWithAttributes
            Case RemarkValidationErrorType.ExternalRecipientsMissing
                Return My.Resources.CLI_ErrorText_ExternalRecipientMissing
            Case RemarkValidationErrorType.NoEmailRecipientGroupWithRecipients
                Return My.Resources.CLI_ErrorText_NoEmailRecpientGroupWithRecipients
            Case RemarkValidationErrorType.NoMicrosoftTeamsGroupWithChannels
                Return My.Resources.CLI_ErrorText_NoMicrosoftTeamsGroupWithChannels
            Case Else
                Return errorType.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaption(ByVal errorType As MobileRemarkValidationErrorType) As String
        ' Covers the mobile subset of validation errors and reuses the same CLI resources as the
        ' RemarkValidationErrorType overload for shared names. Unlisted values return the enum
        ' name.
        Select Case errorType
            Case MobileRemarkValidationErrorType.StartTimeAfterEndTime
                Return My.Resources.CLI_ErrorText_StartTimeAfterEndTime
            Case MobileRemarkValidationErrorType.StartTimeAndEndTimeEqual
                Return My.Resources.CLI_ErrorText_StartTimeAndEndTimeEqual
            Case MobileRemarkValidationErrorType.ReasonMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_ReasonMissingDefaultLocalization
            Case MobileRemarkValidationErrorType.ReasonMissingLocalization
                Return My.Resources.CLI_ErrorText_ReasonMissingLocalization
            Case MobileRemarkValidationErrorType.MessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_MessageMissingDefaultLocalization
            Case MobileRemarkValidationErrorType.MessageMissingLocalization
                Return My.Resources.CLI_ErrorText_MessageMissingLocalization
            Case MobileRemarkValidationErrorType.StatusUpdatesMissing
                Return My.Resources.CLI_ErrorText_StatusUpdatesMissing
            Case MobileRemarkValidationErrorType.StatusUpdateMessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_StatusUpdateMessageMissingDefaultLocalization
            Case MobileRemarkValidationErrorType.StatusUpdateMessageMissingLocalization
                Return My.Resources.CLI_ErrorText_StatusUpdateMessageMissingLocalization
            Case MobileRemarkValidationErrorType.ResolveMessageDisplayDurationInvalid
                Return My.Resources.CLI_ErrorText_ResolveMessageDisplayDurationInvalid
            Case MobileRemarkValidationErrorType.ResolveMessageMessageMissingDefaultLocalization
                Return My.Resources.CLI_ErrorText_ResolveMessageMessageMissingDefaultLocalization
            Case MobileRemarkValidationErrorType.ResolveMessageMessageMissingLocalization
                Return My.Resources.CLI_ErrorText_ResolveMessageMessageMissingLocalization
            Case MobileRemarkValidationErrorType.CategoriesMissing
                Return My.Resources.CLI_ErrorText_CategoriesMissing
            Case MobileRemarkValidationErrorType.RegistrationOptionsMissing
                Return My.Resources.CLI_ErrorText_RegistrationOptionsMissing
            Case Else
                Return errorType.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaptions(ByVal executables As ExecutableCollection) As String
        ' Joins each executable's caption with ", " in the order of executables.Values; an empty
        ' collection gives "".
        Dim str As StringBuilder = New StringBuilder
        For Each item In executables.Values
            If str.Length > 0 Then
                str.Append(", ")
            End If
            str.Append(GetCaption(item))

        Next
        Return str.ToString
    End Function

    <Extension>
    Public Function GetCaption(ByVal executable As Executable) As String
        Dim result As New StringBuilder
        ' The file name caption comes from the StringDetectionPattern overload plus ".exe". For
        ' example, an Exact file pattern "tool" gives "tool.exe", and an EndsWith pattern gives
        ' "*tool.exe".
        Dim fileCaption As String = String.Format("{0}.exe", GetCaption(executable.File))

        If executable.Path IsNot Nothing Then
            Dim executableCaption As String = GetCaption(executable.Path)
            ' For EndsWith or Exact paths, trailing backslashes are trimmed and a single "\" is
            ' inserted, so "C:\Apps\" and "tool.exe" give "C:\Apps\tool.exe". Otherwise the path
            ' caption is followed directly by the file caption without its leading "*", so
            ' StartsWith "C:\Apps" gives "C:\Apps*tool.exe".
            If executable.Path.ComparisonType = ComparisonType.EndsWith OrElse executable.Path.ComparisonType = ComparisonType.Exact Then
                result.AppendFormat("{0}\{1}", executableCaption.TrimEnd("\"c), fileCaption)
            Else
                result.AppendFormat("{0}{1}", executableCaption, fileCaption.TrimStart("*"c))
            End If
        Else
            result.Append(fileCaption)
        End If

        ' Both bounds equal give " (v)", two different bounds give " (min - max)", only a minimum
        ' gives " (≥ min)", and only a maximum gives " (≤ max)". No bounds add nothing.
        If executable.MinVersion IsNot Nothing AndAlso executable.MaxVersion IsNot Nothing Then
            If executable.MinVersion = executable.MaxVersion Then
                result.AppendFormat(" ({0})", executable.MinVersion)
            Else
                result.AppendFormat(" ({0} - {1})", executable.MinVersion, executable.MaxVersion)
            End If
        ElseIf executable.MinVersion IsNot Nothing Then
            result.AppendFormat(" (≥ {0})", executable.MinVersion)
        ElseIf executable.MaxVersion IsNot Nothing Then
            result.AppendFormat(" (≤ {0})", executable.MaxVersion)
        End If

        Return result.ToString
    End Function

    ''' <summary>
    ''' Gets the caption for a <see cref="StringDetectionPattern"/>.
    ''' </summary>
    ''' <param name="detectionPattern">A detection pattern.</param>
    ''' <returns>The caption as <see cref="String"/>.</returns>
    ''' <remarks>This method will always return something, even if a non-existing detection pattern was provided (e.g. Value=[nodata], ComparisonType=[nodata]).</remarks>
    <Extension>
    Public Function GetCaption(ByVal detectionPattern As StringDetectionPattern) As String
        Dim result As New StringBuilder

        ' Adds "*" where the pattern is open, so Contains "abc" gives "*abc*" and EndsWith "abc"
        ' gives "*abc". A Nothing Value leaves only the stars, or an empty string in the Else
        ' case.
        Select Case detectionPattern.ComparisonType
            Case ComparisonType.StartsWith
                result.Append(detectionPattern.Value & "*")
            Case ComparisonType.EndsWith
                result.Append("*" & detectionPattern.Value)
            Case ComparisonType.Contains
                'Exact and Unknown are grouped in the catch-all Else case
                result.Append("*" & detectionPattern.Value & "*")
            Case Else
                result.Append(detectionPattern.Value)
        End Select

        Return result.ToString
    End Function

    <Extension>
    Public Function GetCaption(searchType As DirectoryServiceSearchType) As String
        ' Three search types map to localized captions, and any other value falls back to its enum
        ' name.
        Select Case searchType
            Case DirectoryServiceSearchType.DistinguishedNames
                Return My.Resources.DirectoryServiceSearchType_DistinguishedNames
            Case DirectoryServiceSearchType.Ids
                Return My.Resources.DirectoryServiceSearchType_Ids
            Case DirectoryServiceSearchType.Wildcard
                Return My.Resources.DirectoryServiceSearchType_Wildcards
            Case Else
                Return searchType.ToString
        End Select
    End Function

    ''' <summary>
    ''' Calculates the average of the given impacts.
    ''' </summary>
    <Extension>
    Public Function CalculateAverageImpact(ByVal impacts As IEnumerable(Of Impact)) As Impact
        ' Sums the three counts over all impacts, then divides each sum with floating-point "/"
        ' and rounds with Convert.ToInt32, which rounds halves to even. Affected counts 3 and 4
        ' average 3.5 and become 4, while 2 and 3 average 2.5 and become 2.
        Dim affected As Integer = 0,
            displayed As Integer = 0,
            read As Integer = 0

        For Each impact In impacts
            affected += impact.AffectedCount
            displayed += impact.DisplayedCount
            read += impact.ReadCount
        Next

        ' Count enumerates impacts a second time, so the sequence must yield the same items on
        ' each pass.
        Dim count As Integer = impacts.Count
        ' With no impacts, 0/0 would be NaN and Convert.ToInt32 would throw. Forcing the divisor
        ' to 1 makes an empty input return an Impact of zeros.
        If count = 0 Then count = 1

        Return New Impact(Convert.ToInt32(affected / count), Convert.ToInt32(displayed / count), Convert.ToInt32(read / count))
    End Function

    <Extension>
    Public Function ToValueString(ByVal impact As Impact, ByVal confirmationType As ConfirmationType) As String
        ' Short template with no parenthesised note; the counts that cannot be shown are filled in
        ' by GenerateCountString.
        Return CreateImpactString(impact, confirmationType, My.Resources.RemarkList_Impact)
    End Function

    <Extension>
    Public Function ToLongValueString(ByVal impact As Impact, ByVal confirmationType As ConfirmationType) As String
        ' Long template without any additional note.
        Return CreateImpactString(impact, confirmationType, My.Resources.RemarkList_Impact_LongString)
    End Function

    <Extension>
    Public Function ToLongValueString(ByVal impact As Impact, ByVal confirmationType As ConfirmationType, ByVal isPublishedOnce As Boolean, ByVal countServiceState As ReadingConfirmationCountState) As String
        ' Appends the publication or count-state note from GetImpactAdditionalInformation. When
        ' that note is empty, as with ValueAvailable, no parentheses are added.
        Return CreateImpactString(impact, confirmationType, My.Resources.RemarkList_Impact_LongString, GetImpactAdditionalInformation(isPublishedOnce, countServiceState))
    End Function

    ''' <summary>
    ''' Creates the long impact string marked as an average value.
    ''' </summary>
    <Extension>
    Public Function ToLongAverageValueString(ByVal impact As Impact, ByVal confirmationType As ConfirmationType) As String
        ' The average marker is always non-empty, so the long string always ends with it in
        ' parentheses.
        Return CreateImpactString(impact, confirmationType, My.Resources.RemarkList_Impact_LongString, My.Resources.Common_ReadingConfirmation_Average)
    End Function


    <Extension>
    Public Sub ApplyFormat(ByVal element As DateTimePicker, Optional ByVal includeWeekday As Boolean = True, Optional ByVal includeSeconds As Boolean = False)

        ' The custom format is an optional "dddd, " weekday, then the short date pattern, three
        ' spaces and the time pattern. With en-US patterns, weekday included and no seconds, this
        ' gives "dddd, M/d/yyyy   h:mm tt".
        Dim weekday As String = If(includeWeekday, "dddd, ", String.Empty)
        ' LongTimePattern includes seconds and ShortTimePattern does not, so includeSeconds only
        ' changes which culture pattern is used.
        Dim time = If(includeSeconds, System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.LongTimePattern, System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.ShortTimePattern)
        ' CustomFormat is used only while the picker's Format is DateTimePickerFormat.Custom; that
        ' property is not set here, so callers set it.
        element.CustomFormat = String.Format("{0}{1}   {2}", weekday, System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.ShortDatePattern, time)

        ' Date.MaxValue is the last representable day at 23:59:59, so its year, month, day and
        ' hour digits give a wide sample string to measure the control against.
        Dim input = Date.MaxValue.ToString(element.CustomFormat)
        If includeWeekday Then
            ' find longest day name
            Dim longestWeekday = System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.DayNames.OrderByDescending(Function(item) item.Length).First
            ' The sample's own weekday name is swapped for the culture's longest day name, so the
            ' measured width fits every weekday the picker can show.
            input = input.Replace(System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.GetDayName(Date.MaxValue.DayOfWeek), longestWeekday)
        End If

        ' measure string
        Dim textSize As Size = TextRenderer.MeasureText(input, element.Font, New Size(Integer.MaxValue, element.Height))

        ' set size
        element.Size = New Size(textSize.Width + 40, element.Height)
    End Sub

    <Extension>
    Public Function GetCaption(ByVal valueType As RegistryValueType) As String
        ' Each registry value type maps to its registry form caption, and unlisted values return
        ' their enum name.
        Select Case valueType
            Case RegistryValueType.Binary
                Return My.Resources.frmRegistry_ValueType_Binary
            Case RegistryValueType.DWord
                Return My.Resources.frmRegistry_ValueType_DWord
            Case RegistryValueType.ExpandableString
                Return My.Resources.frmRegistry_ValueType_ExpandableString
            Case RegistryValueType.MultiString
                Return My.Resources.frmRegistry_ValueType_MultiString
            Case RegistryValueType.QWord
                Return My.Resources.frmRegistry_ValueType_QWord
            Case RegistryValueType.String
                Return My.Resources.frmRegistry_ValueType_String
            Case RegistryValueType.Any
                Return My.Resources.frmRegistry_ValueType_Any
            Case Else
                Return valueType.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaption(ByVal comparisonType As RegistryValueComparisonType) As String
        ' Reuses the generic comparison captions that the ComparisonType and
        ' AttributeComparisonType overloads use; unlisted values return their enum name.
        Select Case comparisonType
            Case RegistryValueComparisonType.Any
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Any
            Case RegistryValueComparisonType.Exact
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Exact
            Case RegistryValueComparisonType.StartsWith
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_StartsWith
            Case RegistryValueComparisonType.EndsWith
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_EndsWith
            Case RegistryValueComparisonType.Contains
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_Contains
            Case RegistryValueComparisonType.GreaterThan
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_GreaterThan
            Case RegistryValueComparisonType.LessThan
                Return My.Resources.ExtensionMethods_GetCaption_ComparisonType_LessThan
            Case Else
                Return comparisonType.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaption(ByVal dateTimeVariableSource As DateTimeVariableSource) As String
        ' Four date/time variable sources have captions, and any other value falls back to its
        ' enum name.
        Select Case dateTimeVariableSource
            Case DateTimeVariableSource.MessageStartTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableSource_MessageStartTime
            Case DateTimeVariableSource.MessageEndTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableSource_MessageEndTime
            Case DateTimeVariableSource.MessageCurrentEndTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableSource_MessageCurrentEndTime
            Case DateTimeVariableSource.FragmentStartTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableSource_FragmentStartTime
            Case Else
                Return dateTimeVariableSource.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaption(ByVal dateTimeVariableFormatType As DateTimeVariableFormatType) As String
        ' One caption per supported format type. MonthName and MonthNameAbbreviated use the
        ' resources whose names say NameOfMonth, and unlisted values return their enum name.
        Select Case dateTimeVariableFormatType
            Case DateTimeVariableFormatType.LongDate
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDate
            Case DateTimeVariableFormatType.LongDateWithLiteral
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateWithLiteral
            Case DateTimeVariableFormatType.LongDateShortTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateShortTime
            Case DateTimeVariableFormatType.LongDateShortTimeWithLiteral
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_LongDateShortTimeWithLiteral
            Case DateTimeVariableFormatType.ShortDate
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDate
            Case DateTimeVariableFormatType.ShortDateWithLiteral
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateWithLiteral
            Case DateTimeVariableFormatType.ShortDateTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateTime
            Case DateTimeVariableFormatType.ShortDateTimeWithLiteral
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortDateTimeWithLiteral
            Case DateTimeVariableFormatType.ShortTime
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_ShortTime
            Case DateTimeVariableFormatType.YearMonth
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_YearMonth
            Case DateTimeVariableFormatType.Weekday
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_Weekday
            Case DateTimeVariableFormatType.WeekdayAbbreviated
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_WeekdayAbbreviated
            Case DateTimeVariableFormatType.MonthName
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_NameOfMonth
            Case DateTimeVariableFormatType.MonthNameAbbreviated
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_NameOfMonthAbbreviated
            Case DateTimeVariableFormatType.Day
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_Day
            Case DateTimeVariableFormatType.Month
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_Month
            Case DateTimeVariableFormatType.Year
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeVariableFormatType_Year
            Case Else
                Return dateTimeVariableFormatType.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaption(ByVal endOfMonthDay As EndOfMonthDay) As String
        ' Only the last three days of the month have captions; anything else returns its enum
        ' name.
        Select Case endOfMonthDay
            Case EndOfMonthDay.Last
                Return My.Resources.ExtensionMethods_GetCaption_EndOfMonth_Last
            Case EndOfMonthDay.SecondLast
                Return My.Resources.ExtensionMethods_GetCaption_EndOfMonth_SecondLast
            Case EndOfMonthDay.ThirdLast
                Return My.Resources.ExtensionMethods_GetCaption_EndOfMonth_ThirdLast
            Case Else
                Return endOfMonthDay.ToString
        End Select
    End Function

    <Extension>
    Public Function GetCaption(ByVal dateTimeFragment As DateTimeFragment) As String
        ' Year through Minute have captions, and any other fragment returns its enum name.
        Select Case dateTimeFragment
            Case dateTimeFragment.Year
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeFragment_Year
            Case dateTimeFragment.Month
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeFragment_Month
            Case dateTimeFragment.Day
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeFragment_Day
            Case dateTimeFragment.Hour
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeFragment_Hour
            Case dateTimeFragment.Minute
                Return My.Resources.ExtensionMethods_GetCaption_DateTimeFragment_Minute
            Case Else
                Return dateTimeFragment.ToString
        End Select
    End Function

    <Extension>
    Public Sub Sort(ByVal listView As ListView, ByVal sortColumnIndex As Integer, Optional ByVal sortOrder As SortOrder = SortOrder.Ascending)

        ' Repeating the column that is already sorted flips the order and ignores the sortOrder
        ' argument: Descending becomes Ascending, and Ascending or None becomes Descending. A
        ' different column, or a sorter that is not a ListViewItemComparer, uses the argument as
        ' given.
        Dim comparer = TryCast(listView.ListViewItemSorter, ListViewItemComparer)

        If comparer IsNot Nothing AndAlso comparer.Column = sortColumnIndex Then
            If comparer.SortOrder = SortOrder.Descending Then
                sortOrder = SortOrder.Ascending
            Else
                sortOrder = SortOrder.Descending
            End If
        End If

        ' A fresh comparer is built every time. Assigning ListViewItemSorter makes the WinForms
        ' ListView re-sort its items right away, so no separate Sort call is needed.
        comparer = New ListViewItemComparer(sortColumnIndex, sortOrder)

        listView.ListViewItemSorter = comparer

        ' Reading listView.Handle creates the native control if it does not exist yet, so the
        ' header handle is valid even before the list is shown.
        Dim headerPtr As IntPtr = SendMessage(listView.Handle, LVM_GETHEADER, IntPtr.Zero, IntPtr.Zero)

        ' Every column's header is updated, so the arrow moves from the previously sorted column
        ' to the new one in the same pass.
        For index = 0 To listView.Columns.Count - 1
            Dim columnIndex = New IntPtr(index)
            Dim item As New HDITEM()
            ' Only the format bits are fetched and later written back, so text, width and image of
            ' the header item are not touched.
            item.theMask = HDITEM.Mask.Format
            ' HDM_GETITEM returns zero on failure. The parameterless Win32Exception picks up the
            ' last Win32 error, which SetLastError on the declaration preserves.
            If (SendMessage(headerPtr, HDM_GETITEM, columnIndex, item) = IntPtr.Zero) Then Throw New Win32Exception()

            ' Clear previous sort

            If comparer.SortOrder <> SortOrder.None AndAlso index = sortColumnIndex Then

                ' The opposite arrow bit is cleared before the new one is set, so a column that
                ' switches direction never shows both arrows.
                Select Case comparer.SortOrder
                    Case sortOrder.Ascending
                        item.fmt = (item.fmt And Not HDITEM.Format.SortDown)
                        item.fmt = (item.fmt Or HDITEM.Format.SortUp)
                    Case sortOrder.Descending
                        item.fmt = (item.fmt And Not HDITEM.Format.SortUp)
                        item.fmt = (item.fmt Or HDITEM.Format.SortDown)
                End Select
            Else
                ' Columns other than the sorted one, and every column when the order is None, lose
                ' both arrow bits. For example, fmt &H0402 becomes &H0002.
                item.fmt = (item.fmt And Not HDITEM.Format.SortDown And Not HDITEM.Format.SortUp)
            End If
            ' The changed fmt is written back with the same Format-only mask, and a zero return
            ' throws just like the read above.
            If SendMessage(headerPtr, HDM_SETITEM, columnIndex, item) = IntPtr.Zero Then Throw New Win32Exception()
        Next
    End Sub

    <Extension()>
    Public Sub SaveSortingSettings(ByVal listView As ListView, ByRef settings As List(Of ListViewSortingSettings))

        ' Clears the caller's list in place, then adds at most one entry. A ListView whose sorter
        ' is not a ListViewItemComparer therefore leaves the list empty.
        settings.Clear()
        Dim comparer = TryCast(listView.ListViewItemSorter, ListViewItemComparer)

        If comparer IsNot Nothing Then settings.Add(ListViewSortingSettings.Create(comparer.Column, comparer.SortOrder))

    End Sub

    Public Sub SaveSortingSettings(ByVal columns As IEnumerable(Of System.Windows.Controls.DataGridColumn), ByRef settings As List(Of ListViewSortingSettings))

        ' Adds one entry per sorted column in column order, keyed by DisplayIndex (the visual
        ' position) rather than the collection index. A SortDirection of 0
        ' (ListSortDirection.Ascending) maps to Ascending, and anything else maps to Descending.
        settings.Clear()
        For Each column In columns
            If column.SortDirection IsNot Nothing Then settings.Add(ListViewSortingSettings.Create(column.DisplayIndex, If(column.SortDirection = 0, SortOrder.Ascending, SortOrder.Descending)))
        Next
    End Sub

    <Extension>
    Public Sub RestoreSortingSettings(ByVal listView As ListView, ByVal settings As List(Of ListViewSortingSettings), Optional ByVal defaultSortColumnIndex As Integer = 0, Optional ByVal defaultSortOrder As SortOrder = SortOrder.Ascending)

        ' Only the first saved setting is used. Sort is skipped when the current comparer already
        ' matches it, because calling Sort on the same column would flip the order. In the default
        ' branch, a sorter that is already on defaultSortColumnIndex flips as well.
        If settings.Any Then
            Dim comparer = TryCast(listView.ListViewItemSorter, ListViewItemComparer)
            If comparer Is Nothing OrElse
               comparer.Column <> settings(0).SortColumnIndex OrElse
               comparer.SortOrder <> settings(0).SortOrder Then
                listView.Sort(settings(0).SortColumnIndex, settings(0).SortOrder)
            End If
        Else
            listView.Sort(defaultSortColumnIndex, defaultSortOrder)
        End If
    End Sub

    <Extension>
    Public Sub RestoreSortingSettings(ByVal dataGrid As System.Windows.Controls.DataGrid, ByVal settings As List(Of ListViewSortingSettings), Optional ByVal defaultSortColumnIndex As Integer = 0, Optional ByVal defaultSortOrder As SortOrder = SortOrder.Ascending)
        ' With no saved settings, this branch only sets the arrow on the column whose DisplayIndex
        ' equals the default index and adds no SortDescription. A default order of None with no
        ' settings takes the Else branch, where the empty loop does nothing.
        If Not settings.Any AndAlso defaultSortOrder <> SortOrder.None Then
            Dim column As System.Windows.Controls.DataGridColumn = dataGrid.Columns.FirstOrDefault(Function(currentColumn) currentColumn.DisplayIndex = defaultSortColumnIndex)
            If column IsNot Nothing Then
                column.SortDirection = If(defaultSortOrder = SortOrder.Ascending, ListSortDirection.Ascending, ListSortDirection.Descending)
            End If
        Else

            Dim sortDirection = ListSortDirection.Ascending
            ' Each matching setting clears the existing SortDescriptions and every column's arrow
            ' before applying its own, so after the loop only the last matching saved setting is
            ' in effect.
            For Each oldSetting In settings
                Dim column As System.Windows.Controls.DataGridColumn = dataGrid.Columns.FirstOrDefault(Function(currentColumn) currentColumn.DisplayIndex = oldSetting.SortColumnIndex)
                If column IsNot Nothing Then
                    If oldSetting.SortOrder = SortOrder.Ascending Then
                        sortDirection = ListSortDirection.Ascending
                    ElseIf oldSetting.SortOrder = SortOrder.Descending Then
                        sortDirection = ListSortDirection.Descending
                    Else
                        ' A saved order of None, or any other unknown order, is restored as
                        ' Ascending.
                        sortDirection = ListSortDirection.Ascending
                    End If
                    dataGrid.Items.SortDescriptions.Clear()
                    ' Sorting is by the column's SortMemberPath, so a column without one does not
                    ' sort by a member.
                    dataGrid.Items.SortDescriptions.Add(New System.ComponentModel.SortDescription(column.SortMemberPath, sortDirection))

                    For Each currentColumn In dataGrid.Columns
                        currentColumn.SortDirection = Nothing
                    Next

                    column.SortDirection = sortDirection
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Includes the implied root node (no node has no parent) in the path.
    ''' </summary>
    <Extension>
    Public Function SelectedNodeAbsolutePath(ByVal treeView As TreeView) As String

        ' Walks up from the selected node through Parent and prepends each node's Name. Only the
        ' first inserted name, the leaf's, has no trailing "/", so root "Root", child "A" and
        ' selected grandchild "B" give "Root/A/B". No selection gives "".
        Dim result = New StringBuilder
        Dim currentNode = treeView.SelectedNode
        While currentNode IsNot Nothing
            Dim currentNodeText = currentNode.Name
            result.Insert(0, If(result.Length > 0, currentNodeText + "/", currentNodeText))
            currentNode = currentNode.Parent
        End While
        Return result.ToString
    End Function

    ''' <summary>
    ''' Restores the navigation path from the given value, or selects root if no navigation path was specified.
    ''' </summary>
    ''' <remarks>This extension method assumes that root is always present.</remarks>
    <Extension>
    Public Sub RestoreNavigation(ByVal treeView As TreeView, ByVal navigationPath As String)

        ' Splits the path on "/" and matches one segment per level without recursion. A segment
        ' that is not found is skipped while staying on the current level, so for "Root/X/B" with
        ' no X, B is looked up among Root's children. Names containing "/" cannot be restored
        ' exactly.
        Dim currentNodeCollection = treeView.Nodes
        If Not String.IsNullOrEmpty(navigationPath) Then
            Dim currentNodeArray = navigationPath.Split("/"c)
            For Each currentNodeText In currentNodeArray
                Dim foundNode = currentNodeCollection.FindByName(currentNodeText, False)
                If foundNode IsNot Nothing Then
                    treeView.SelectedNode = foundNode
                    currentNodeCollection = foundNode.Nodes
                End If
            Next
        End If

        ' The first root node is selected only when nothing is selected afterwards. An existing
        ' selection survives an empty or fully unmatched path.
        If treeView.SelectedNode Is Nothing AndAlso treeView.Nodes.Count >= 1 Then treeView.SelectedNode = treeView.Nodes(0)
    End Sub

    ''' <summary>
    ''' Gets the caption for a <see cref="RemarkContentType"/> value.
    ''' </summary>
    ''' <param name="remarkSpecification">A <see cref="RemarkContentType"/> value.</param>
    ''' <returns>The caption as <see cref="String"/>.</returns>
    <Extension>
    Public Function GetCaption(ByVal remarkSpecification As RemarkContentType) As String

        ' Each remark content type maps to its own caption, and unlisted values return their enum
        ' name.
        Select Case remarkSpecification
            Case RemarkContentType.Default
                Return My.Resources.RemarkContentType_Default
            Case RemarkContentType.Information
                Return My.Resources.RemarkContentType_Information
            Case RemarkContentType.Change
                Return My.Resources.RemarkContentType_Change
            Case RemarkContentType.Incident
                Return My.Resources.RemarkContentType_Incident
            Case RemarkContentType.Alarm
                Return My.Resources.RemarkContentType_Alarm
            Case Else
                Return remarkSpecification.ToString
        End Select
    End Function

    ''' <summary>
    ''' Gets the caption for a <see cref="ResolveMessageContentType"/> value.
    ''' </summary>
    ''' <param name="resolveMessageSpecification">A <see cref="ResolveMessageContentType"/> value.</param>
    ''' <returns>The caption as <see cref="String"/>.</returns>
    <Extension>
    Public Function GetCaption(ByVal resolveMessageSpecification As ResolveMessageContentType) As String

        ' Default and Cancellation have captions, and any other value returns its enum name.
        Select Case resolveMessageSpecification
            Case ResolveMessageContentType.Default
                Return My.Resources.ResolveMessageContentType_Default
            Case ResolveMessageContentType.Cancellation
                Return My.Resources.ResolveMessageContentType_Cancellation
            Case Else
                Return resolveMessageSpecification.ToString
        End Select
    End Function

    <Extension>
    Public Function ConvertToBitmapImage(image As Drawing.Bitmap) As BitmapImage
        ' The GDI+ bitmap is encoded as PNG, which keeps transparency, into an in-memory stream
        ' that the WPF BitmapImage then decodes.
        Dim ms = New MemoryStream()
        image.Save(ms, Drawing.Imaging.ImageFormat.Png)
        Dim bmpImage = New BitmapImage()
        bmpImage.BeginInit()
        ' Saving leaves the stream positioned at its end. Rewinding to the start lets the decoder
        ' read the PNG data from the first byte.
        ms.Seek(0, SeekOrigin.Begin)
        bmpImage.StreamSource = ms
        bmpImage.EndInit()
        Return bmpImage
    End Function


    ''' <summary>
    ''' Gets the caption for a <see cref="MicrosoftTeamsChannelType"/> value.
    ''' </summary>
    ''' <param name="teamsChannelType">A <see cref="MicrosoftTeamsChannelType"/> value.</param>
    ''' <returns>The caption as <see cref="String"/>.</returns>
    <Extension>
    Public Function GetCaption(ByVal teamsChannelType As MicrosoftTeamsChannelType, Optional ByVal includeDeprecatedWarning As Boolean = True) As String

        ' With includeDeprecatedWarning True, the webhook tooltip is formatted into the
        ' deprecation template as argument {0}. Workflow uses the normal channel tooltip, and
        ' other types return their enum name.
        Select Case teamsChannelType
            Case MicrosoftTeamsChannelType.IncomingWebhook
                If includeDeprecatedWarning Then
                    Return String.Format(My.Resources.Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_DeprecationWarning_Tooltip, My.Resources.Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_Tooltip)
                Else
                    Return My.Resources.Common_TypeImage_MicrosoftTeamsChannel_WithIncomingWebhook_Tooltip
                End If
            Case MicrosoftTeamsChannelType.Workflow
                Return My.Resources.Common_TypeImage_MicrosoftTeamsChannel_Tooltip
            Case Else
                Return teamsChannelType.ToString
        End Select
    End Function

    ''' <summary>
    ''' Formats the three count strings into the template as {0} (affected), {1} (displayed) and {2}
    ''' (read). It then appends any non-blank additional notes, joined by ", ", inside one pair of
    ''' parentheses.
    ''' </summary>
    Private Function CreateImpactString(ByVal impact As Impact,
                                        ByVal confirmationType As ConfirmationType,
                                        ByVal stringTemplate As String,
                                        ByVal ParamArray additionalInformation() As String) As String

        Dim affectedCountString As String = GenerateCountString(ConfirmationType.Affected, confirmationType, impact),
            displayedCountString As String = GenerateCountString(ConfirmationType.Displayed, confirmationType, impact),
            readCountString As String = GenerateCountString(ConfirmationType.Read, confirmationType, impact)


        Dim value As New StringBuilder
        value.Append(String.Format(stringTemplate, affectedCountString, displayedCountString, readCountString))

        ' A ParamArray called with no extra arguments receives an empty array, so the short and
        ' plain long strings get no parentheses. Blank notes are filtered out, so notes "" and "x"
        ' give " (x)".
        Dim additionalInformationNotEmpty As IEnumerable(Of String) = additionalInformation.Where(Function(information) Not String.IsNullOrWhiteSpace(information))
        If additionalInformation IsNot Nothing AndAlso additionalInformationNotEmpty.Any Then
            value.Append(" (")
            value.Append(String.Join(", ", additionalInformationNotEmpty))
            value.Append(")")
        End If

        Return value.ToString

    End Function

    Private Function GenerateCountString(ByVal relevantConfirmationType As ConfirmationType, ByVal confirmationType As ConfirmationType, ByVal impact As Impact) As String

        Dim result As String
        ' A count whose type is not part of confirmationType, or whose type is None, shows
        ' the not-available indicator instead of a number. Example: with confirmationType
        ' Affected Or Displayed, Read shows the indicator.
        If Not confirmationType.HasFlag(relevantConfirmationType) OrElse relevantConfirmationType = Core.ConfirmationType.None Then
            result = My.Resources.RemarkList_Impact_NotAvailableIndicator
        Else

            Dim count As Integer
            ' A missing Impact shows "0" for every count whose type is part of confirmationType,
            ' rather than the not-available indicator.
            If impact Is Nothing Then
                result = 0.ToString
            Else
                count = 0
                Select Case relevantConfirmationType
                    Case ConfirmationType.Affected
                        count = impact.AffectedCount
                    Case ConfirmationType.Displayed
                        count = impact.DisplayedCount
                    Case ConfirmationType.Read
                        count = impact.ReadCount
                    Case Else
                        Throw New NotImplementedException
                End Select

                ' Negative counts are shown as zero, so -1 gives "0".
                If count < 0 Then count = 0

                result = count.ToString
            End If
        End If
        Return result
    End Function


    ''' <summary>
    ''' An item that was never published always gets the unpublished note, whatever the count state.
    ''' For published items, ValueAvailable and unknown states return "", which CreateImpactString
    ''' drops.
    ''' </summary>
    Private Function GetImpactAdditionalInformation(ByVal isPublishedOnce As Boolean, ByVal countServiceState As ReadingConfirmationCountState) As String

        If Not isPublishedOnce Then Return My.Resources.Common_ReadingConfirmation_Unpublished

        Select Case countServiceState
            Case ReadingConfirmationCountState.Pending
                Return If(isPublishedOnce, My.Resources.Common_ReadingConfirmation_Pending, My.Resources.Common_ReadingConfirmation_Unpublished)
            Case ReadingConfirmationCountState.RefreshRequired
                Return My.Resources.Common_ReadingConfirmation_RefreshRequired
            Case ReadingConfirmationCountState.ValueAvailableTemporary
                Return My.Resources.Common_ReadingConfirmation_Temporary
            Case ReadingConfirmationCountState.ValueAvailable
                Return String.Empty
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Gets the caption text for a <see cref="Core.Duration"/>.
    ''' </summary>
    ''' <param name="duration">Value to parse.</param>
    ''' <returns>The <see cref="String"/> representation as  <see cref="Integer"/> (normal) or as <see cref="String"/> (permanently).</returns>
    ''' <remarks>Place an <c>Import Core</c> statement at the class level when using this extension method.</remarks>
    <Extension>
    Public Function GetCaption(duration As Core.Duration) As String

        ' A non-permanent duration shows its inner value followed by the seconds unit, so 30 gives
        ' "30" plus the unit caption. Permanent durations show only the permanently caption.
        If Not duration.IsPermanently Then
            Return String.Format("{0} {1}", duration.Value.Value, My.Resources.Common_Unit_Seconds)
        Else
            Return My.Resources.Common_Permanently
        End If
    End Function

    ''' <summary>
    ''' Gets the caption text for a duration in seconds.
    ''' </summary>
    ''' <param name="duration">Value to parse in seconds.</param>
    <Extension>
    Public Function GetDurationCaption(duration As Integer) As String
        ' Formats a plain second count the same way as the non-permanent Duration caption.
        Return String.Format("{0} {1}", duration, My.Resources.Common_Unit_Seconds)
    End Function

    ''' <summary>
    ''' Builds a list of expected email recipient ids for address groups and address group children as individual entries.
    ''' </summary>
    ''' <param name="remark">The remark with the expected email recipients</param>
    ''' <returns> A list of expected email recipient ids containing the address group children ids instead of the address group id.</returns>
    <Extension>
    Public Function GetExpectedEmailRecipientIds(ByVal remark As Remark) As IEnumerable(Of Guid)

        ' Groups are replaced by their member addresses' keys, and other recipients contribute
        ' their own ID. There is no de-duplication, so an address reached through two groups, or
        ' listed directly as well, appears once per occurrence. An empty group contributes
        ' nothing.
        Dim result As New List(Of Guid)
        For Each item In remark.EmailRecipients.Values
            If TypeOf item Is EmailAddressGroup Then
                For Each address In DirectCast(item, EmailAddressGroup).Addresses
                    result.Add(address.Key)
                Next
            Else
                result.Add(item.ID)
            End If
        Next
        Return result
    End Function


    ''' <summary>
    ''' Builds a list of expected Microsoft Teams recipient ids for channel groups and channel group children as individual entries.
    ''' </summary>
    ''' <param name="remark">The remark with the expected Microsoft Teams recipients</param>
    ''' <returns> A list of expected Microsoft Teams recipient ids containing the channel group children ids instead of the channel group id.</returns>
    <Extension>
    Public Function GetExpectedTeamsRecipientIds(ByVal remark As Remark) As IEnumerable(Of Guid)

        ' Same expansion as the email recipients: groups contribute their channels' keys, and
        ' other recipients their own ID, without removing duplicates.
        Dim result As New List(Of Guid)
        For Each item In remark.MicrosoftTeamsRecipients.Values
            If TypeOf item Is MicrosoftTeamsGroup Then
                For Each channel In DirectCast(item, MicrosoftTeamsGroup).TeamsChannels
                    result.Add(channel.Key)
                Next
            Else
                result.Add(item.ID)
            End If
        Next
        Return result

    End Function

#End Region

#End Region

    ''' <summary>
    ''' The value stored under key, or Nothing when the key is absent (callers write
    ''' dict.TryGetValue(key) and fall back with If(..., default)).
    ''' </summary>
    <Extension>
    Public Function TryGetValue(Of TKey, TValue)(dictionary As IDictionary(Of TKey, TValue), key As TKey) As TValue
        ' A missing key returns Nothing, which for a value type is its default (0 for Integer). A
        ' missing key and a stored default value therefore look the same to the caller. This
        ' one-argument extension does not clash with the two-argument instance TryGetValue that it
        ' calls.
        Dim value As TValue = Nothing
        dictionary.TryGetValue(key, value)
        Return value
    End Function

End Module
