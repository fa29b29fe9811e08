Imports System.Globalization
Imports System.Resources

Namespace ExtendedEnumerations
''' <summary>
''' Provides a functionality for the interpretation of localized texts for Enum values.
''' 
''' We try to slove the culture- and language-dependence of
''' values by extending the Enum values with an extender class. 
''' This class provides the possibility to assign custom values (IDs), but more importantly, 
''' it is possible to define culture and language dependent 
''' texts for a enum-value.
''' This is done via a .resx resource file. Therefor 
''' you need an instance of the ResourceManager class pointing to the resources of the 
''' project based on which you extend the values. This class provides 
''' a method to create this omstance by passing the class type of 
''' the project-ResourceStarter class.
''' A good approach (encapsulation and validity) is to extend the namespace, where the project-ResourceStarter class 
''' (e.g. My.Resources... -> ProjectName.Resources...) is living, with all the extension classes that use this class (have no public constructor and instantiation). 
''' IMPORTANT:
''' To connect the class and its resource file, change the base class of the My.Resources class from System.Object to 
''' PRIRADEX.Utils.PRIRADEXResources(CLASSNAME) (Project properties -> Framework). CLASSNAME is the resource class itself.
''' Example:
''' Assuming the namespace where the extension classes should live is 
''' ProjectName.Resources.MyModule.MyClass, the project extending class is My.Resources...ResourceStarter.
''' Create for each class a file defining the classes and extending. 
''' The classes should inherit from the ExtEnumBase or ExtFlagEnumBase resp.
''' </summary>
''' <typeparam name="EnumType"></typeparam>
''' <remarks></remarks>
Public MustInherit Class ExtFlagEnumBase(Of EnumType As {System.IComparable, System.IFormattable, Structure})
    Implements IComparable, IComparable(Of ExtEnumBase(Of EnumType))

#Region " Declarations "

    ''' <summary>
    ''' May hold any combination of flags, including values with no declared member.
    ''' </summary>
    Protected _id As EnumType

#End Region

#Region " MustOverride "

    Protected MustOverride Function GetResourceManager() As ResourceManager

#End Region

#Region " Construction "

    Protected Sub New()
    End Sub

#End Region

#Region " Properties "

    Public Property ID() As EnumType
        Get
            Return _id
        End Get
        Set(ByVal value As EnumType)
            _id = value
        End Set
    End Property

    ''' <summary>
    ''' Current internal name.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            ' For a combined value this returns Nothing unless a member is declared with exactly
            ' that value.
            Return [Enum].GetName(GetType(EnumType), _id)
        End Get

    End Property


    Public ReadOnly Property Text() As String
        Get
            ' Combined values give one text per set bit, joined with " | ".
            Return GetText(_id, GetResourceManager)
        End Get
    End Property

    Public ReadOnly Property Texts() As IEnumerable(Of String)
        Get
            Return GetTexts(_id, GetResourceManager)
        End Get
    End Property

#End Region

#Region " Methods "

    Public Function GetText(ByVal params As String()) As String
        Return GetText(_id, params, GetResourceManager)
    End Function

    Public Function GetTexts(ByVal params As String()) As IEnumerable(Of String)
        Return GetTexts(_id, params, GetResourceManager)
    End Function

    Public Function HasFlag(ByVal flag As EnumType) As Boolean
        ' A flag of zero always returns True, since any value And 0 is 0. A flag with several bits
        ' requires all of them.
        Dim l As Long = CLng(CObj(flag))
        Return (CLng(CObj(_id)) And l) = l
    End Function

#End Region

#Region " Equality, Comparing and Conversion Operations "

    ''' <summary>
    ''' Compares the id of the object with the id of this object and returns the compare value.
    ''' </summary>
    ''' <param name="obj">Object to compare with.</param>
    ''' <returns>Compare value.</returns>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        ' Only ExtFlagEnumBase or ExtEnumBase instances of the same enum are accepted. Anything
        ' else, including Nothing, throws.
        If TypeOf obj Is ExtEnumBase(Of EnumType) Then
            Return Me.CompareTo(CType(obj, ExtEnumBase(Of EnumType)))
        ElseIf TypeOf obj Is ExtFlagEnumBase(Of EnumType) Then
            Return _id.CompareTo(CType(obj, ExtFlagEnumBase(Of EnumType)).ID)
        Else
            Throw New ArgumentException("Value is not a TypeBase object!", "obj")
        End If

    End Function

    ''' <summary>
    ''' Compares the id of the object with the id of this object and returns the compare value.
    ''' </summary>
    ''' <param name="obj">TypeBase object to compare with.</param>
    ''' <returns>Compare value.</returns>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Function CompareTo(ByVal obj As ExtEnumBase(Of EnumType)) As Integer Implements System.IComparable(Of ExtEnumBase(Of EnumType)).CompareTo

        ' Nothing sorts before every instance.
        If obj Is Nothing Then Return 1
        ' Ordering follows the numeric enum value.
        Return _id.CompareTo(obj.ID)
    End Function

#End Region

#Region " Shared "

#Region " Properties "

#End Region

#Region " Methods "


    ''' <summary>
    ''' Gets the localized, language dependent text for a specified enum id.
    ''' </summary>
    ''' <param name="id">Enum id</param>
    ''' <returns>text for id</returns>
    Public Shared Function GetText(ByVal id As EnumType, ByVal resourceManager As ResourceManager) As String
        Return GetTexts(id, resourceManager).CreateSeparatedString(" | ")
    End Function

    Public Shared Function GetTexts(ByVal id As EnumType, ByVal resourceManager As ResourceManager) As IEnumerable(Of String)
        ' checkID doubles through 1, 2, 4, ... while not above the value, and each set bit is
        ' looked up on its own. Value 6 looks up EE_<FullName>_2 and EE_<FullName>_4. Zero and
        ' negative values yield an empty list.
        Dim checkID As Long = 1
        Dim endID As Long = CLng(CObj(id))
        Dim resList As New List(Of String)(2)
        Dim res As String = Nothing

        Do While checkID <= endID

            If (endID And checkID) = checkID Then


                ' EE_ + Class.FullName + "_" + RealID => EE_Namespace.xxx.OrderState_1
                res = resourceManager.GetString("EE_" & GetType(EnumType).FullName & "_" & checkID.ToString(), System.Globalization.CultureInfo.CurrentUICulture)
                ' A missing resource entry falls back to the member name for that bit, or Nothing
                ' if no member has that bit alone.
                If (res Is Nothing) Then
                    res = System.Enum.GetName(GetType(EnumType), checkID)
                End If

                resList.Add(res)

            End If
            checkID *= 2
        Loop

        Return resList
    End Function

    Public Shared Function GetText(ByVal id As EnumType, ByVal params As String(), ByVal resourceManager As ResourceManager) As String
        Return GetTexts(id, params, resourceManager).CreateSeparatedString(" | ")
    End Function

    Public Shared Function GetTexts(ByVal id As EnumType, ByVal params As String(), ByVal resourceManager As ResourceManager) As IEnumerable(Of String)
        Dim checkID As Long = 1
        Dim endID As Long = CLng(CObj(id))
        Dim resList As New List(Of String)(2)
        Dim res As String = Nothing

        Do While checkID <= endID

            If (endID And checkID) = checkID Then


                ' EE_ + Class.FullName + "_" + RealID => EE_Namespace.xxx.OrderState_1
                res = resourceManager.GetString("EE_" & GetType(EnumType).FullName & "_" & checkID.ToString(), System.Globalization.CultureInfo.CurrentUICulture)
                If (res Is Nothing) Then
                    res = System.Enum.GetName(GetType(EnumType), checkID)
                    ' The raw fallback shows the parameters as "Name (a|b)", since there is no
                    ' format string to put them in.
                    If Not params Is Nothing AndAlso params.Length <> 0 Then

                        res = res & " (" & params(0)
                        For i As Integer = 1 To params.GetUpperBound(0)
                            res = res & "|" & params(i)
                        Next
                        res = res & ")"
                    End If
                Else
                    If Not (params Is Nothing) Then

                        ' The same parameters are formatted into the text of every set bit.
                        res = String.Format(res, params)
                    End If
                End If
                resList.Add(res)

            End If
            checkID *= 2
        Loop

        Return resList
    End Function

    ''' <summary>
    ''' Returns a dictionary with all Enum ids and its localized texts.
    ''' </summary>
    Public Shared Function GetTexts(ByVal resourceManager As ResourceManager) As Dictionary(Of EnumType, String)
        Dim dic As New Dictionary(Of EnumType, String)()

        ' Every declared member is listed, including declared combinations, which get the joined
        ' texts of their bits. Members sharing a value repeat the key, and Add throws.
        For Each id As EnumType In System.Enum.GetValues(GetType(EnumType))
            dic.Add(id, GetText(id, resourceManager))
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Parses the string to an EnumType value.
    ''' </summary>
    ''' <param name="enumString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Parse(ByVal enumString As String) As EnumType
        ' Accepts member names, comma-separated names or a numeric string. Unknown names throw.
        Return DirectCast([Enum].Parse(GetType(EnumType), enumString), EnumType)
    End Function

#End Region

#End Region

End Class

''' <summary>
''' Provides a functionality for the interpretation of localized texts for Enum values.
''' 
''' We try to slove the culture- and language-dependence of
''' values by extending the Enum values with an extender class. 
''' This class provides the possibility to assign custom values (IDs), but more importantly, 
''' it is possible to define culture and language dependent 
''' texts for a enum-value.
''' This is done via a .resx resource file. Therefor 
''' you need an instance of the ResourceManager class pointing to the resources of the 
''' project based on which you extend the values. This class provides 
''' a method to create this omstance by passing the class type of 
''' the project-ResourceStarter class.
''' A good approach (encapsulation and validity) is to extend the namespace, where the project-ResourceStarter class 
''' (e.g. My.Resources... -> ProjectName.Resources...) is living, with all the extension classes that use this class (have no public constructor and instantiation). 
''' IMPORTANT:
''' To connect the class and its resource file, change the base class of the My.Resources class from System.Object to 
''' PRIRADEX.Utils.PRIRADEXResources(CLASSNAME) for the project referencing this extension class.
''' (Project properties -> Framework). CLASSNAME is the resource class itself.
''' </summary>
''' <typeparam name="EnumType"></typeparam>
''' <remarks></remarks>
Public MustInherit Class ExtEnumBase(Of EnumType As {System.IComparable, System.IFormattable, Structure})
    Implements IComparable, IComparable(Of ExtEnumBase(Of EnumType))

#Region " Declarations "

    Protected _id As EnumType

#End Region

#Region " MustOverride "

    Protected MustOverride Function GetResourceManager() As ResourceManager

#End Region

#Region " Construction "

    Protected Sub New()
    End Sub

#End Region

#Region " Properties "


    Public Property ID() As EnumType
        Get
            Return _id
        End Get
        Set(ByVal value As EnumType)
            _id = value
        End Set
    End Property

    ''' <summary>
    ''' Current internal name.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            ' Returns Nothing for a value without a declared member.
            Return [Enum].GetName(GetType(EnumType), _id)
        End Get

    End Property


    ''' <summary>
    ''' Localized text for current enum value.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            ' The value is looked up as a whole and is not split into bits.
            Return GetText(_id, GetResourceManager)
        End Get
    End Property

    Public ReadOnly Property Text(ByVal params As String()) As String
        Get
            Return GetText(_id, params, GetResourceManager)
        End Get
    End Property


#End Region

#Region " Equality, Comparing and Conversion Operations "

    ''' <summary>
    ''' Compares the id of the object with the id of this object and returns the compare value.
    ''' </summary>
    ''' <param name="obj">Object to compare with.</param>
    ''' <returns>Compare value.</returns>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        If TypeOf obj Is ExtEnumBase(Of EnumType) Then
            Return Me.CompareTo(CType(obj, ExtEnumBase(Of EnumType)))
        Else
            Throw New ArgumentException("Value is not a TypeBase object!", "obj")
        End If

    End Function

    ''' <summary>
    ''' Compares the id of the object with the id of this object and returns the compare value.
    ''' </summary>
    ''' <param name="obj">TypeBase object to compare with.</param>
    ''' <returns>Compare value.</returns>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Function CompareTo(ByVal obj As ExtEnumBase(Of EnumType)) As Integer Implements System.IComparable(Of ExtEnumBase(Of EnumType)).CompareTo

        If obj Is Nothing Then Return 1
        Return _id.CompareTo(obj.ID)
    End Function

#End Region

#Region " Shared "

#Region " Properties "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Gets the localized, language dependent text for a specified enum id.
    ''' </summary>
    ''' <param name="id">Enum id</param>
    ''' <returns>text for id</returns>
    Public Shared Function GetText(ByVal id As EnumType, ByVal resourceManager As ResourceManager) As String
        ' The whole value is one key, written in decimal via "D". Value 3 looks up
        ' EE_<FullName>_3, not its bits.
        Dim res As String
        ' EE_ + Class.FullName + "_" + RealID => EE_Namespace.xxx.OrderState_1
        res = resourceManager.GetString("EE_" & GetType(EnumType).FullName & "_" & id.ToString("D", Nothing), System.Globalization.CultureInfo.CurrentUICulture)
        ' Without a resource entry the member name is used, or Nothing if the value is undeclared.
        If (res Is Nothing) Then
            res = System.Enum.GetName(GetType(EnumType), id)
        End If

        Return res
    End Function

    Public Shared Function GetText(ByVal id As EnumType, ByVal params As String(), ByVal resourceManager As ResourceManager) As String
        Dim res As String
        ' EE_ + Class.FullName + "_" + RealID => EE_Namespace.xxx.OrderState_1
        res = resourceManager.GetString("EE_" & GetType(EnumType).FullName & "_" & id.ToString("D", Nothing), System.Globalization.CultureInfo.CurrentUICulture)
        If (res Is Nothing) Then
            res = System.Enum.GetName(GetType(EnumType), id)
            ' The raw fallback shows the parameters as "Name (a|b)".
            If Not params Is Nothing AndAlso params.Length <> 0 Then

                res = res & " (" & params(0)
                For i As Integer = 1 To params.GetUpperBound(0)
                    res = res & "|" & params(i)
                Next
                res = res & ")"
            End If
        Else
            ' With params Nothing the resource text is returned unformatted. Otherwise it must be
            ' a valid format string for these parameters.
            If Not (params Is Nothing) Then

                res = String.Format(res, params)
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Returns a dictionary with all Enum ids and its localized texts.
    ''' </summary>
    ''' <param name="resourceManager"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTexts(ByVal resourceManager As ResourceManager) As Dictionary(Of EnumType, String)
        Dim dic As New Dictionary(Of EnumType, String)()

        For Each id As EnumType In System.Enum.GetValues(GetType(EnumType))
            ' Each member needs a distinct value, otherwise Add throws on the repeated key.
            dic.Add(id, GetText(id, resourceManager))
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Parses the string to an EnumType value.
    ''' </summary>
    ''' <param name="enumString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Parse(ByVal enumString As String) As EnumType
        Return DirectCast([Enum].Parse(GetType(EnumType), enumString), EnumType)
    End Function

#End Region

#End Region

End Class
End Namespace
