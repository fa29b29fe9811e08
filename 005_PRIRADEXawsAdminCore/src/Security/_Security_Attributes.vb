Namespace Security
End Namespace
