' Holds a major.minor xml file version, parsed from text or built from two integers, and compares
' versions numerically, major first and then minor. A shared linked list keeps the known versions
' in the order AddVersion received them. LatestVersion returns the last one added, and NextVersion
' returns the entry that follows this version in that order. AddVersion must run before either of
' them, because the list is created on the first add.
Option Strict On
Imports System.Text.RegularExpressions

Namespace Data.Xml
    Friend Class XmlFileVersion
        ''' <summary>
        ''' Shared by every instance, so "latest" and "next" follow the order of the adds, not
        ''' numeric order.
        ''' </summary>
        Private Shared _versionHistory As LinkedList(Of XmlFileVersion)

        Private _major As Integer

        Public ReadOnly Property Major() As Integer
            Get
                Return _major
            End Get
        End Property

        Private _minor As Integer

        Public ReadOnly Property Minor() As Integer
            Get
                Return _minor
            End Get
        End Property

        Public Sub New(version As String)
            ' The pattern is not anchored, so "v1.2.3" yields 1.2 and any surrounding text is
            ' ignored.
            Dim match As Match = Regex.Match(version, "(?<Major>\d+)\.(?<Minor>\d+)")
            If match.Success Then
                _major = Integer.Parse(match.Groups("Major").Value)
                _minor = Integer.Parse(match.Groups("Minor").Value)
            Else
                Throw New ArgumentException("Invalid xml file version. Must be in format 'x.x'.")
            End If
        End Sub

        Public Sub New(major As Integer, minor As Integer)
            _major = major
            _minor = minor
        End Sub

        ''' <summary>
        ''' Compares numbers, not text: 1.3 against 1.10 gives LessThan because 3 &lt; 10, and 2.0
        ''' against 1.9 gives GreaterThan because of the major.
        ''' </summary>
        Public Function CompareTo(candidate As XmlFileVersion) As VersionComparison
            If Me.Major = candidate.Major AndAlso Me.Minor = candidate.Minor Then
                Return VersionComparison.Equal
            End If

            If Me.Major = candidate.Major AndAlso Me.Minor > candidate.Minor Then
                Return VersionComparison.GreaterThan
            End If

            If Me.Major > candidate.Major Then
                Return VersionComparison.GreaterThan
            End If

            ' Reached only when the major is smaller, or the major is equal and the minor smaller.
            If Me.Major = candidate.Major Then
                If Me.Minor > candidate.Minor Then ' Never going to get hit.
                    ' Only using to document that it won't get hit.
                End If
                Return VersionComparison.LessThan
            Else
                Return VersionComparison.LessThan
            End If
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("{0}.{1}", Me.Major, Me.Minor)
        End Function

        Public Shared Sub AddVersion(version As XmlFileVersion)
            If _versionHistory Is Nothing Then
                _versionHistory = New LinkedList(Of XmlFileVersion)
            End If

            _versionHistory.AddLast(version)
        End Sub

        Public Shared Function LatestVersion() As XmlFileVersion
            Return _versionHistory.Last.Value
        End Function

        Public Function NextVersion() As XmlFileVersion
            Dim node As LinkedListNode(Of XmlFileVersion) = _versionHistory.First
            ' Matches by value through CompareTo. The loop stops before the last node, so the last
            ' version and any unlisted version return Nothing.
            While node.Next IsNot Nothing
                If node.Value.CompareTo(Me) = VersionComparison.Equal Then
                    Return node.Next.Value
                End If
                node = node.Next
            End While
            Return Nothing
        End Function
    End Class
End Namespace
