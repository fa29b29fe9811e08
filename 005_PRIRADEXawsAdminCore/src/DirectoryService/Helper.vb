' Shared constants, compiled regular expressions and conversion helpers for the directory
' services. They escape LDAP filter terms, turn distinguished names into a DNS domain name or a
' slash-separated path, and map LDAP syntax identifiers or Azure Active Directory type names to
' attribute types. All members are Shared or constant and hold no state, so they can be called in
' any order.
Imports System.Text.RegularExpressions

Namespace DirectoryService
''' <summary>
''' Contains constants and methods that are used by the directory services.
''' </summary>
Public Class Helper

    ''' <summary>
    ''' The maximum size of values to be retrieved for attributes.
    ''' </summary>
    Public Const ATTRIBUTE_SEARCH_SIZE_LIMIT As Integer = 101

    Friend Const LDAP_DEFAULT_PORT As Integer = 389
    Friend Const LDAP_DEFAULT_SSL_PORT As Integer = 636

    ''' <summary>
    ''' Matches a whole string of hex pairs, each optionally followed by one whitespace character,
    ''' e.g. "0a 1B ff" or "0a1bff"; an odd digit count such as "abc" fails.
    ''' </summary>
    Public Shared ReadOnly RegexHexOctetString As Regex = New Regex("^([a-fA-F0-9]{2}\s{0,1})+$", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    ''' <summary>
    ''' Both alternatives fill the group "name", from either a parenthesised list or one quoted
    ''' name; the lazy match stops at the first closing bracket or quote.
    ''' </summary>
    Friend Shared ReadOnly RegexAttributeDefinitionName As Regex = New Regex("\s+NAME\s+\((?<name>.*?)\)|\s+NAME\s+'(?<name>.*?)'", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    ''' <summary>
    ''' The lazy capture ends at the first run of whitespace, comma or brace, so "SYNTAX x.y{64} "
    ''' yields "x.y"; with nothing after the value there is no match.
    ''' </summary>
    Friend Shared ReadOnly RegexAttributeDefinitionSyntax As Regex = New Regex("\s+SYNTAX\s+(?<syntax>.*?)[\s, {{]+", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    ''' <summary>
    ''' Each match is one "key=value" component of a distinguished name, with the value in group 1.
    ''' </summary>
    Friend Shared ReadOnly FriendlyPathRegex As Regex = New Regex("[^,]+=([^,]+)", RegexOptions.IgnoreCase Or RegexOptions.Compiled)

    ''' <summary>
    ''' Escapes unsecure characters in the <paramref name="term">term</paramref>.
    ''' </summary>
    ''' <param name="term">The term to escape.</param>
    ''' <returns>The escaped term.</returns>
    Friend Shared Function EscapeSearchTerm(term As String) As String
        Dim builder As New Text.StringBuilder(term)

        ' The backslash is replaced first, so the backslashes added by the later replacements are
        ' not escaped again; "a*b" becomes "a\2ab".
        builder.Replace("\", "\5c")
        builder.Replace("*", "\2a")
        builder.Replace("(", "\28")
        builder.Replace(")", "\29")
        builder.Replace("/", "\2f")

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Extracts the domain DNS name from the <paramref name="distinguishedName">distinguished name</paramref>.
    ''' </summary>
    ''' <param name="distinguishedName">The distinguished name to get the domain name from.</param>
    ''' <returns>The domain DNS name.</returns>
    Friend Shared Function ExtractDomainName(distinguishedName As String) As String
        Dim builder As New Text.StringBuilder()
        Dim regex As New Regex("DC=([^,]+)", RegexOptions.IgnoreCase)
        Dim matches = regex.Matches(distinguishedName)

        ' The DC values are joined with dots in their original order, so "CN=x,DC=sales,DC=corp"
        ' gives "sales.corp"; with no DC component the result is empty.
        For matchc As Integer = 0 To matches.Count - 1
            builder.Append(matches(matchc).Groups(1))
            If matchc < matches.Count - 1 Then
                builder.Append(".")
            End If
        Next

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Generates a 'Windows like' path from the <paramref name="distinguishedName">distinguished name</paramref>.
    ''' </summary>
    ''' <param name="distinguishedName">The distinguished name to transform.</param>
    ''' <returns>The 'Windows like' path.</returns>
    Friend Shared Function GetUserFriendlyPathFromDistinguishedName(distinguishedName As String) As String
        Dim builder As New Text.StringBuilder()
        Dim matches = FriendlyPathRegex.Matches(distinguishedName)

        ' The loop walks from the last component down to index 1, which reverses the order to root
        ' first and leaves out the object's own name at index 0. DC parts are skipped, so
        ' "CN=PC1,OU=Staff,OU=Sales,DC=corp" gives "Sales/Staff".
        For matchc As Integer = matches.Count - 1 To 1 Step -1
            If Not matches(matchc).Value.StartsWith("DC=", StringComparison.CurrentCultureIgnoreCase) Then
                If builder.Length > 0 Then
                    builder.Append("/")
                End If

                builder.Append(matches(matchc).Groups(1))
            End If
        Next

        Return builder.ToString()
    End Function

    Friend Shared Function ParseLdapAttributeSyntaxType(syntax As String) As Attribute.AttributeType
        If String.IsNullOrEmpty(syntax) Then
            Return Attribute.AttributeType.Unknown
        End If

        ' The syntax must match exactly; a padded or quoted value falls through to Unknown.
        Select Case syntax
            Case "1.3.6.1.4.1.1466.115.121.1.15",
                 "1.3.6.1.4.1.1466.115.121.1.44",
                 "1.3.6.1.4.1.1466.115.121.1.38"
                Return Attribute.AttributeType.String

            Case "1.3.6.1.4.1.1466.115.121.1.12"
                Return Attribute.AttributeType.DistinguishedName

            Case "1.3.6.1.4.1.1466.115.121.1.40"
                Return Attribute.AttributeType.OctetString

            Case "1.3.6.1.4.1.1466.115.121.1.27"
                Return Attribute.AttributeType.Integer

            Case "1.3.6.1.4.1.1466.115.121.1.7"
                Return Attribute.AttributeType.Boolean

            Case "1.3.6.1.4.1.1466.115.121.1.50"
                Return Attribute.AttributeType.TelephoneNumber

            Case "1.3.6.1.4.1.1466.115.121.1.24"
                Return Attribute.AttributeType.GeneralizedTime

            Case "1.3.6.1.4.1.1466.115.121.1.5"
                Return Attribute.AttributeType.Binary

            Case "1.2.840.113556.1.4.906"
                Return Attribute.AttributeType.LargeInteger

            Case Else
                Return Attribute.AttributeType.Unknown
        End Select
    End Function

    Friend Shared Function ParseAzureActiveDirectoryAttributeType(typeName As String) As Attribute.AttributeType
        ' A collection type maps to its element type, so "Collection(Edm.String)" is treated like
        ' "Edm.String".
        If typeName.StartsWith("Collection(", StringComparison.InvariantCultureIgnoreCase) Then typeName = typeName.Substring("Collection(".Length).TrimEnd(")"c)

        Select Case typeName
            Case "Edm.String", "graph.Json", "Edm.Binary"
                Return Attribute.AttributeType.String
            Case "Edm.Boolean"
                Return Attribute.AttributeType.Boolean
            Case "Edm.DateTimeOffset", "Edm.Date"
                Return Attribute.AttributeType.DateTime
            Case "Edm.Int32", "Edm.Int16"
                Return Attribute.AttributeType.Integer
            Case "Edm.Decimal"
                Return Attribute.AttributeType.Decimal
            Case "Edm.Double"
                Return Attribute.AttributeType.Double
            Case Else
                Return Attribute.AttributeType.Unknown
        End Select
    End Function

End Class

End Namespace
