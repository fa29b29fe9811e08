''' <summary>
''' Records which of two save choices the user picks, with each button click setting the value that
''' SaveMode exposes.
''' </summary>
Public Class frmSaveRemovedRemark
    Public Enum SaveOption
        RestoreAndUpdate
        SaveAsNewRemark
    End Enum

    ''' <summary>
    ''' Starts as RestoreAndUpdate, the enum's zero value, so SaveMode reports that choice if
    ''' neither button is clicked.
    ''' </summary>
    Private _saveMode As SaveOption

    Public ReadOnly Property SaveMode As SaveOption
        Get
            Return _saveMode
        End Get
    End Property
    Public Sub New()
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub btnSaveNewRemark_Click(sender As Object, e As EventArgs) Handles btnSaveNewRemark.Click
        _saveMode = SaveOption.SaveAsNewRemark
    End Sub

    Private Sub btnRestoreAndUpdate_Click(sender As Object, e As EventArgs) Handles btnRestoreAndUpdate.Click
        _saveMode = SaveOption.RestoreAndUpdate
    End Sub

    Private Sub SetupUI()

    End Sub
End Class
