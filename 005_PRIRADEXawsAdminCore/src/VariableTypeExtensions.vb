Public Module VariableTypeExtensions
  ''' <summary>
  ''' Retrieves a specific variable type's identifier in string format.
  ''' </summary>
  ''' <returns>The identifier.</returns>
  <System.Runtime.CompilerServices.Extension()>
  Public Function GetIdentifier(ByVal variableType As VariableType) As String
    ' DateTime's identifier is Date. Other members fall back to ToString, so renaming one of
    ' them changes its identifier.
    Select Case variableType
      Case VariableType.DateTime : Return "Date"
      Case Else : Return variableType.ToString()
    End Select

  End Function
End Module
