' Provides a dialog for creating or editing an Executable rule, which holds a process-name
' pattern, an optional path pattern, optional minimum and maximum versions and a note. The
' constructor that is used fixes the edit mode: create starts from a fresh Executable, and modify
' loads the given one into the controls. Save runs IsValidUserInput and then CommitChanges, which
' writes the trimmed control values into Executable and closes the dialog with OK. Any other close
' compares the controls with Executable through CheckModifications and asks through
' frmUnsavedChanges before discarding.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Help
Imports PRIRADEX.aws.Admin.UI.Forms
Imports PRIRADEX.Utils.UI.Forms
Imports System.IO

Friend Class frmExecutable

#Region "Member variables"

    ''' <summary>
    ''' Shows validation messages as callouts; it is hidden again only once all input passes
    ''' IsValidUserInput.
    ''' </summary>
    Private ReadOnly _cp As New CalloutProvider(True)
    ''' <summary>
    ''' Set only in the constructors; it picks the title in SetupUI and the initial focus in
    ''' Form_Load.
    ''' </summary>
    Private ReadOnly _editMode As editMode

#End Region

#Region "Properties"

    Private _Executable As Executable

    Friend ReadOnly Property Executable() As Executable
        Get
            Return _Executable
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        _editMode = editMode.Create

        ' This call is required by the designer.
        InitializeComponent()

        ' In create mode UpdateDialogValues is not called, so the controls keep their designer
        ' values, and CheckModifications compares them with its fallback defaults.
        _Executable = New Executable(System.Guid.NewGuid(), String.Empty, Nothing, Nothing, Nothing, Nothing)

        SetupUI()
    End Sub

    Public Sub New(ByVal executable As Executable)
        MyBase.New()

        _editMode = editMode.Modify

        ' This call is required by the designer.
        InitializeComponent()

        ' Modify mode needs a non-null File, because SetupUI and UpdateDialogValues read
        ' File.Value without a check.
        _Executable = executable

        ' Set up UI captions and buttons
        SetupUI()

        ' Set values of UI components to loaded application preferences
        UpdateDialogValues()
    End Sub

    ''' <summary>
    ''' Cached once for all dialog instances and scanned character by character in IsValidUserInput.
    ''' </summary>
    Private Shared ReadOnly InvalidFileNameChars As Char() = System.IO.Path.GetInvalidFileNameChars()
    Private Shared ReadOnly InvalidPathChars As Char() = System.IO.Path.GetInvalidPathChars()

#End Region

#Region "Methods"

    Private Sub SetupUI()
        ' Dialog title: "Create executable"
        Select Case _editMode
            Case editMode.Create
                Me.Text = My.Resources.frmExecutable_Title_CreateExecutable

            Case editMode.Modify
                ' Dialog title: "Edit executable <name>"
                Me.Text = String.Format(My.Resources.frmExecutable_Title_EditExecutable, Executable.File.Value)
        End Select
    End Sub

    ''' <summary>
    ''' Copies Executable into the controls; a Nothing Path leaves the path controls at their
    ''' designer values, and a Nothing version shows as an empty box.
    ''' </summary>
    Private Sub UpdateDialogValues()
        cmbProcessComparisonType.SelectedItem = Executable.File.ComparisonType
        txtProcessPattern.Text = Executable.File.Value

        If Not Executable.Path Is Nothing Then
            cmbPathComparisonType.SelectedItem = Executable.Path.ComparisonType
            txtPathPattern.Text = Executable.Path.Value
        End If

        txtMinVersion.Text = If(Not Executable.MinVersion Is Nothing, Executable.MinVersion.ToString(), String.Empty)
        txtMaxVersion.Text = If(Not Executable.MaxVersion Is Nothing, Executable.MaxVersion.ToString(), String.Empty)
        txtNotice.Text = Executable.Description
    End Sub

    ''' <summary>
    ''' Returns True at the first field whose control differs from Executable; for a Nothing File or
    ''' Path it compares with Exact or Contains and an empty string.
    ''' </summary>
    Private Function CheckModifications() As Boolean
        If cmbProcessComparisonType.SelectedItem <> If(Executable.File IsNot Nothing, Executable.File.ComparisonType, ComparisonType.Exact) Then
            Return True
        End If

        If cmbPathComparisonType.SelectedItem <> If(Executable.Path IsNot Nothing, Executable.Path.ComparisonType, ComparisonType.Contains) Then
            Return True
        End If

        ' Text is trimmed before comparing, so adding only surrounding spaces does not count as a
        ' change.
        If txtProcessPattern.Text.Trim <> If(Executable.File IsNot Nothing, Executable.File.Value, String.Empty) Then
            Return True
        End If

        If txtPathPattern.Text.Trim <> If(Executable.Path IsNot Nothing, Executable.Path.Value, String.Empty) Then
            Return True
        End If

        ' Versions are compared as text, so a value that prints differently from the stored
        ' ToString() counts as a change even if it parses to the same version.
        If txtMinVersion.Text.Trim <> If(Executable.MinVersion IsNot Nothing, Executable.MinVersion.ToString(), String.Empty) Then
            Return True
        End If

        If txtMaxVersion.Text.Trim <> If(Executable.MaxVersion IsNot Nothing, Executable.MaxVersion.ToString(), String.Empty) Then
            Return True
        End If

        ' VB string comparison treats Nothing as an empty string, so an empty note against a
        ' Nothing Description is not a change.
        If txtNotice.Text.Trim <> Executable.Description Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure. Each failure focuses the
    ''' offending box, puts an error icon on its label, shows a callout and returns False.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        ' reset error messages
        errProvider.Clear()

        ' process name
        Dim processName = txtProcessPattern.Text.Trim
        If String.IsNullOrEmpty(processName) Then
            txtProcessPattern.Select()
            ' The label text loses its trailing colons before it goes into the message; for
            ' example, a label reading "Name:" gives "Name".
            Dim errMessage = String.Format(My.Resources.Common_RequiredField, lblProcessPattern.Text.Trim(":"c))
            errProvider.SetError(lblProcessPattern, errMessage)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errMessage, False)
            Return False
        Else
            ' process name: invalid file name
            For Each c In InvalidFileNameChars
                If processName.Contains(c) Then
                    txtProcessPattern.Select()
                    Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorInvalidProcessName
                    errProvider.SetError(lblProcessPattern, errMessage)
                    _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
                    Return False
                End If
            Next

            ' process name: The ".exe" suffix is redundant
            If processName.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                txtProcessPattern.Select()
                Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorProcessNameHasExeExtension
                errProvider.SetError(lblProcessPattern, errMessage)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
                Return False
            End If
        End If

        ' path
        Dim path = txtPathPattern.Text.Trim
        If Not String.IsNullOrEmpty(path) Then
            ' path: invalid path
            For Each c In InvalidPathChars
                If path.Contains(c) Then
                    txtPathPattern.Select()
                    Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorInvalidPath
                    errProvider.SetError(lblPathPattern, errMessage)
                    _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
                    Return False
                End If
            Next

            ' path: The ".exe" suffix is redundant
            If path.EndsWith(".exe") Then
                txtPathPattern.Select()
                Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorPathHasExeExtension
                errProvider.SetError(lblPathPattern, errMessage)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
                Return False
            End If

        End If

        ' Min/Max Version
        Dim minVersion As VersionDetectionPattern = Nothing
        Dim strVersion = txtMinVersion.Text.Trim
        If Not String.IsNullOrEmpty(strVersion) Then
            ' TryParse yields Nothing on failure; the parsed value is kept only for the min/max
            ' check below, and CommitChanges parses the text again.
            minVersion = VersionDetectionPattern.TryParse(strVersion)
            If minVersion Is Nothing Then
                txtMinVersion.Select()
                Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorInvalidVersion
                errProvider.SetError(lblMinVersion, errMessage)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
                Return False
            End If
        End If

        Dim maxVersion As VersionDetectionPattern = Nothing
        strVersion = txtMaxVersion.Text.Trim
        If Not String.IsNullOrEmpty(strVersion) Then
            maxVersion = VersionDetectionPattern.TryParse(strVersion)
            If maxVersion Is Nothing Then
                txtMaxVersion.Select()
                Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorInvalidVersion
                errProvider.SetError(lblMaxVersion, errMessage)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
                Return False
            End If
        End If

        ' Min vs Max version
        If Not minVersion Is Nothing AndAlso Not maxVersion Is Nothing AndAlso minVersion > maxVersion Then
            txtMaxVersion.Select()
            Dim errMessage = My.Resources.frmExecutable_IsValidUserInput_ErrorMaxVersionSmallerThanMinVersion
            errProvider.SetError(lblMaxVersion, errMessage)
            _cp.Show(Me, My.Resources.Common_InvalidInput, errMessage, False)
            Return False
        End If

        _cp.Hide()

        Return True
    End Function

    ''' <summary>
    ''' Changes the <see cref="_Executable">Executable</see> value according to the user's input.
    ''' </summary>
    Private Sub CommitChanges()
        ' Called only after IsValidUserInput has passed, so the Parse calls below work on text
        ' that has already been accepted.
        Executable.File = New StringDetectionPattern(cmbProcessComparisonType.SelectedItem, txtProcessPattern.Text.Trim())

        ' Forward slashes become backslashes first. For example, "C:/Tools/" with EndsWith or
        ' Exact becomes "C:\Tools\" and then "C:\Tools". Contains and other types keep the
        ' trailing backslash.
        Dim pathPattern = txtPathPattern.Text.Trim.Replace("/", "\")
        If Not String.IsNullOrEmpty(pathPattern) Then
            Dim pathCompType = cmbPathComparisonType.SelectedItem
            ' fix user's input
            If pathCompType = ComparisonType.EndsWith OrElse pathCompType = ComparisonType.Exact Then
                pathPattern = pathPattern.TrimEnd("\"c)
            End If
            Executable.Path = New StringDetectionPattern(pathCompType, pathPattern)
        Else
            ' A blank path box clears any earlier path pattern rather than keeping it.
            Executable.Path = Nothing
        End If


        Dim strMinVersion = txtMinVersion.Text.Trim
        If Not String.IsNullOrEmpty(strMinVersion) Then
            Executable.MinVersion = VersionDetectionPattern.Parse(strMinVersion)
        Else
            Executable.MinVersion = Nothing
        End If

        Dim strMaxVersion = txtMaxVersion.Text.Trim
        If Not String.IsNullOrEmpty(strMaxVersion) Then
            Executable.MaxVersion = VersionDetectionPattern.Parse(strMaxVersion)
        Else
            Executable.MaxVersion = Nothing
        End If

        Executable.Description = txtNotice.Text.Trim
    End Sub

#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Only a new rule gets focus in the process box; modify mode leaves the default focus.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If _editMode = editMode.Create Then
            txtProcessPattern.Select()
        End If
    End Sub

    Private Sub frmExecutable_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' An application exit closes without the unsaved-changes prompt.
        If (e.CloseReason = CloseReason.ApplicationExitCall) Then Return

        Const action_continue = DialogResult.OK
        Const action_discard = DialogResult.Cancel

        ' Any close not started by a successful save reaches here, including Cancel and the
        ' window's close button.
        If DialogResult <> DialogResult.OK Then
            Dim answer As DialogResult = action_continue
            ' With no modifications, answer stays OK, so the dialog closes without asking.
            If CheckModifications() Then
                ' yes, there's any modification
                Using frm As New frmUnsavedChanges()
                    answer = frm.ShowDialog()
                End Using
            End If

            ' Yes, exit anyway!
            If answer = action_continue Then
                ' Sets the result to Cancel whatever started the close, so the caller sees Cancel
                ' for every close that is not a save.
                DialogResult = DialogResult.Cancel
            Else
                ' No, don't close
                e.Cancel = True
            End If
        End If

        ' Gives focus back to the owning form only when the close really goes ahead.
        If Not e.Cancel AndAlso Not Owner Is Nothing Then
            Owner.Select()
        End If
    End Sub

    Private Sub btnSaveExecutable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExecutable.Click
        If IsValidUserInput() Then
            CommitChanges()
            ' Setting OK closes the modal dialog, and FormClosing skips the prompt; if validation
            ' fails, the dialog stays open with the callout shown.
            DialogResult = DialogResult.OK
        End If
    End Sub

#End Region

End Class
