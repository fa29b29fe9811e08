Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.My.Resources

''' <summary>
''' Modal prompt used during import. After ShowDialog returns, callers read ResultAction and
''' SameActionForAll.
''' </summary>
Friend Class frmReplaceEntry
    'Key control attributes
    Private _resultAction As ResultAction = ResultAction.Skip

#Region "Public Properties"

    ''' <summary>
    ''' The resulting action taken by the user
    ''' </summary>
    ''' <value>ResultAction</value>
    ''' <returns>ResultAction</returns>
    Public ReadOnly Property ResultAction() As ResultAction
        Get
            ' Stays Skip unless Replace is clicked, so cancelling or closing also reports Skip,
            ' with DialogResult Cancel.
            Return Me._resultAction
        End Get
    End Property

    ''' <summary>
    ''' Whether the checkbox is checked
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public ReadOnly Property SameActionForAll() As Boolean
        Get
            ' Read from the checkbox itself rather than stored when a button is clicked.
            Return Me.CheckBox1.Checked
        End Get
    End Property

#End Region

#Region "Constructors And Destructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Show dialog for replacing a restriction rule
    ''' </summary>
    ''' <param name="entryName">The name of the restriction entry</param>
    ''' <param name="scope">The restriction rule scope in which the entry is being imported</param>
    Public Overloads Function ShowDialog(ByVal entryName As String, ByVal scope As RestrictionScope) As DialogResult
        'Update dialog description
        Me.lblDialogDescription.Text = String.Format(frmReplaceEntry_Description, entryName, IIf(scope = RestrictionScope.Exclude, frmReplaceEntry_Inclusion, frmReplaceEntry_Exclusion))

        'Update command link notes
        Me.btnReplaceRestriction.Note = String.Format(frmReplaceEntry_Note_Replace, IIf(scope = RestrictionScope.Exclude, frmReplaceEntry_Exclusion, frmReplaceEntry_Inclusion))
        ' For the Exclude scope, the description and skip note use the inclusion wording and the
        ' replace note uses the exclusion wording. Any other scope swaps them.
        Me.btnSkipRestriction.Note = String.Format(frmReplaceEntry_Note_Skip, IIf(scope = RestrictionScope.Exclude, frmReplaceEntry_Inclusion, frmReplaceEntry_Exclusion))

        'Show dialog
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Show dialog for replacing a subscription
    ''' </summary>
    ''' <param name="entryName">The name of the subscription</param>
    ''' <param name="isForced">Whether this entry is forced to be unlocked</param>
    Public Overloads Function ShowDialog(ByVal entryName As String, ByVal isForced As Boolean, ByVal sourceType As SourceType) As DialogResult
        'Update dialog description
        Dim descriptionFormat As String
        ' Any source type other than Category gets the device wording.
        Select Case sourceType
            Case SourceType.Category
                descriptionFormat = frmReplaceEntry_Description_SubscriptionForCategory
            Case Else
                descriptionFormat = frmReplaceEntry_Description_SubscriptionForDevice
        End Select
        Me.lblDialogDescription.Text = String.Format(descriptionFormat, entryName, IIf(isForced, frmReplaceEntry_Unlocked, frmReplaceEntry_Locked))

        'Update command link notes
        Me.btnReplaceRestriction.Note = String.Format(frmReplaceEntry_Note_Replace_Subscription, IIf(isForced, frmReplaceEntry_Locked, frmReplaceEntry_Unlocked))
        ' A forced entry shows the unlocked wording in the description and skip note, and the
        ' locked wording in the replace note.
        Me.btnSkipRestriction.Note = String.Format(frmReplaceEntry_Note_Skip_Subscription, IIf(isForced, frmReplaceEntry_Unlocked, frmReplaceEntry_Locked))

        'Show dialog
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Both command links return OK, so callers must check ResultAction to tell replace from skip.
    ''' Setting DialogResult closes the modal dialog.
    ''' </summary>
    Private Sub btnReplaceRestriction_Click(sender As Object, e As EventArgs) Handles btnReplaceRestriction.Click
        Me._resultAction = ResultAction.Replace
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnSkipRestriction_Click(sender As Object, e As EventArgs) Handles btnSkipRestriction.Click
        Me._resultAction = ResultAction.Skip
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

End Class
