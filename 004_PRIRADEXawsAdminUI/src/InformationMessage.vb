' Wraps one entry for an information list box: a message type, a WPF image and the text as inline
' elements. The constructor converts a GDI+ Bitmap into a WPF BitmapImage by encoding it as PNG in
' memory.
Imports PRIRADEX.aws.Admin.UI.WPF
Imports System.Windows.Media.Imaging
Imports System.Windows.Documents
Imports System.IO
Imports System.Drawing.Imaging

Public Class InformationMessage
    Implements IInformationListBoxItem

    Public Enum MessageType
        Warning = 0
        Update = 1
        PendingPublication = 2
        PendingMobilePublication = 3
        PendingReadingConfirmationRefresh = 4
        PendingMobileReadingConfirmationRefresh = 5
    End Enum

    Public Property Type() As MessageType
        Get
            Return m_Type
        End Get
        Set(value As MessageType)
            m_Type = Value
        End Set
    End Property
    Private m_Type As MessageType

    ''' <summary>
    ''' Uses the enum's integer value, so Warning gives 0 and
    ''' PendingMobileReadingConfirmationRefresh gives 5.
    ''' </summary>
    Public ReadOnly Property SortIndex() As Integer Implements IInformationListBoxItem.SortIndex
        Get
            Return Me.Type
        End Get
    End Property

    Public Property Image() As BitmapImage Implements IInformationListBoxItem.Image

    Public Property Text() As List(Of Inline) Implements IInformationListBoxItem.Text

    Public Sub New(type As MessageType, imageSource As Bitmap, message As List(Of Inline))
        Me.Type = type
        Me.Image = New BitmapImage()

        ' The image reads from a second stream built from ms.ToArray(), so it does not depend on
        ' ms, which the Using block disposes. BeginInit and EndInit must bracket the StreamSource
        ' assignment.
        Using ms As New MemoryStream()
            imageSource.Save(ms, ImageFormat.Png)

            Me.Image.BeginInit()
            Me.Image.StreamSource = New MemoryStream(ms.ToArray())
            Me.Image.EndInit()
        End Using
        Me.Text = message
    End Sub

    Private Shared Function CreateDocument(message As String) As System.Windows.Documents.FlowDocument
        Dim doc As New FlowDocument()
        Dim paragraph As New Paragraph()
        Dim run As New Run(message)

        paragraph.Inlines.Add(run)
        doc.Blocks.Add(paragraph)

        Return doc
    End Function
End Class
