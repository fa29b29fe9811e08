''' <summary>
''' Wraps one validation check and an optional follow-up; Validate runs the check with the rule
''' itself as argument, hands the result to the follow-up, and returns it unchanged.
''' </summary>
Public Class UIValidationRule
  Private _validationAction As Func(Of UIValidationRule, Boolean)
  Private _postValidationAction As Action(Of UIValidationRule, Boolean)
  Private _affectedControl As Control

  Public Sub New(ByVal validationAction As Func(Of UIValidationRule, Boolean), Optional ByVal postValidationAction As Action(Of UIValidationRule, Boolean) = Nothing, Optional ByVal affectedControl As Control = Nothing)
    ' Only the check is required; the follow-up and the control may be Nothing.
    If validationAction Is Nothing Then
      Throw New ArgumentNullException("validationAction")
    End If
    _validationAction = validationAction
    _postValidationAction = postValidationAction
    Me.AffectedControl = affectedControl
  End Sub

  Public Property AffectedControl As Control
    Get
      Return _affectedControl
    End Get
    Private Set(ByVal value As Control)
      _affectedControl = value
    End Set
  End Property

  Public Function Validate() As Boolean
    Dim result As Boolean = _validationAction.Invoke(Me)
    ' The follow-up runs for both true and false results.
    If Not _postValidationAction Is Nothing Then
      _postValidationAction.Invoke(Me, result)
    End If
    Return result
  End Function
End Class
