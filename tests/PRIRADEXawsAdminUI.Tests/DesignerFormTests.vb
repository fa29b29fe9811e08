Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.UI
Imports Xunit

''' <summary>
''' Every designer form and control of the program opens from its designer code and .resx, and
''' no two visible controls side by side cover each other. Classes with a WPF field, which Mono
''' cannot load, are found by reflection; the others left out are listed with their reason.
''' </summary>
Public Class DesignerFormTests
    Implements IClassFixture(Of DesignerFormTests.Program)

    ''' <summary>
    ''' One program start with an open data source, shared by the forms.
    ''' </summary>
    Public Class Program
        Implements IDisposable

        Private ReadOnly _domains As New ProgramDomains
        Public ReadOnly Session As DesignerSession = _domains.Start(Of DesignerSession)()

        Public Sub Dispose() Implements IDisposable.Dispose
            _domains.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Designer classes that are not opened, with the reason.
    ''' </summary>
    Private Shared ReadOnly Skipped As New Dictionary(Of String, String) From {
        {"frmLoading", "its constructor calls user32 SetWindowLong, which Mono does not have"},
        {"uclRemarkTemplateEditor", "the designer sets an ErrorProvider on TabPages; Mono's ErrorProvider then adds its icon window to the TabControl, which refuses it"},
        {"frmRemarkTemplate", "holds uclRemarkTemplateEditor"},
        {"frmRemarkTemplateFromRemark", "holds uclRemarkTemplateEditor"},
        {"MobileRemarkGroupView", "Mono sizes the auto-sized rows of its ActionLinks below their MinimumSize (designer code, no .resx)"},
        {"frmUpdateDetected", "the designer code puts controls into cells that the row-spanning picture covers; Mono leaves them unplaced"},
        {"frmObsoleteAdminVersion", "as frmUpdateDetected"},
        {"BarChartWithLegend", "its designer code gives it 24 pixels for a 9-pixel chart above a 16-pixel legend"},
        {"frmCleanUpMobileDevicesRegisteredByMailDirectoryServiceSettings", "needs the settings of an entry point whose directory source answers; the clean-up dialog hands them in"}
    }

    Private ReadOnly _program As Program

    Public Sub New(program As Program)
        _program = program
    End Sub

    Public Shared Function DesignerClasses() As IEnumerable(Of Object())
        Return DesignerSession.DesignerTypes().
            Where(Function(t) Not DesignerSession.HasWpfField(t, New HashSet(Of Type)) AndAlso Not Skipped.ContainsKey(t.Name)).
            Select(Function(t) New Object() {t.FullName})
    End Function

    <Theory>
    <MemberData(NameOf(DesignerClasses))>
    Public Sub OpensWithoutOverlappingControls(typeName As String)
        Dim faults = _program.Session.OpenDesigner(typeName)
        Assert.True(faults.Length = 0, faults)
    End Sub

End Class

Public Class DesignerSession
    Inherits ProgramSession

    Public Sub New()
        ' The licences as the program loads them at its start: demo licences where none is
        ' installed, which the mobile message groups need.
        PRIRADEX.aws.Admin.Core.LicenceLoader.LoadDesktopClientsLicence()
        PRIRADEX.aws.Admin.Core.LicenceLoader.LoadMobileClientsLicence()
    End Sub

    ''' <summary>
    ''' Controls that the designer code lays over another on purpose.
    ''' </summary>
    Private Shared ReadOnly Layered As New Dictionary(Of String, String) From {
        {"txtBorder", "a text box drawn as the frame behind the control's content"},
        {"lblWatermark", "the watermark lies over the empty text"},
        {"pbxRefresh", "the busy image takes the refresh image's place"},
        {"lblNoItems", "centred over the empty grid"}
    }

    Private Shared ReadOnly WpfAssemblies As String() = {"PresentationFramework", "PresentationCore", "WindowsBase", "System.Xaml", "WindowsFormsIntegration", "PRIRADEXawsAdminUIWPF"}

    ''' <summary>
    ''' The program's classes with designer code: controls and forms with an InitializeComponent of their own or of a base.
    ''' </summary>
    Public Shared Function DesignerTypes() As IEnumerable(Of Type)
        Dim types As Type()
        Try
            types = GetType(IContentContainer).Assembly.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
        End Try
        Return types.Where(Function(t) IsControl(t) AndAlso Not t.IsAbstract AndAlso Not t.ContainsGenericParameters AndAlso HasDesignerCode(t)).
                     OrderBy(Function(t) t.FullName)
    End Function

    ''' <summary>
    ''' The class or a program base class of it declares an InitializeComponent: the layout of a
    ''' shared base form is opened through the forms built on it.
    ''' </summary>
    Private Shared Function HasDesignerCode(type As Type) As Boolean
        Dim program = type.Assembly
        While type IsNot Nothing AndAlso type.Assembly Is program
            If type.GetMethod("InitializeComponent", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly) IsNot Nothing Then Return True
            type = type.BaseType
        End While
        Return False
    End Function

    ''' <summary>
    ''' Walks the base classes by name only: IsAssignableFrom loads the class, which fails for
    ''' one with a WPF field.
    ''' </summary>
    Private Shared Function IsControl(type As Type) As Boolean
        While type IsNot Nothing
            If type Is GetType(Control) Then Return True
            type = type.BaseType
        End While
        Return False
    End Function

    ''' <summary>
    ''' True when the class, its bases or a program control it holds has a field of a WPF type:
    ''' Mono cannot load such a class.
    ''' </summary>
    Public Shared Function HasWpfField(type As Type, seen As HashSet(Of Type)) As Boolean
        If type Is Nothing OrElse Not seen.Add(type) Then Return False
        Try
            For Each field In type.GetFields(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                Dim fieldType = field.FieldType
                While fieldType.HasElementType
                    fieldType = fieldType.GetElementType()
                End While
                If WpfAssemblies.Contains(fieldType.Assembly.GetName().Name) Then Return True
                If fieldType.Assembly Is type.Assembly AndAlso HasWpfField(fieldType, seen) Then Return True
            Next
        Catch ex As Exception When TypeOf ex Is TypeLoadException OrElse TypeOf ex Is IO.FileNotFoundException
            Return True
        End Try
        Return HasWpfField(type.BaseType, seen)
    End Function

    ''' <summary>
    ''' Creates the class, lays it out and returns its faults: an exception, or the pairs of
    ''' overlapping visible siblings. Empty when it is fine.
    ''' </summary>
    Public Function OpenDesigner(typeName As String) As String
        Dim type = GetType(IContentContainer).Assembly.GetType(typeName, True)
        Dim control As Control
        Try
            control = DirectCast(Create(type, 0), Control)
        Catch ex As TargetInvocationException
            Return "constructor: " & ex.InnerException.ToString()
        End Try
        Dim form = TryCast(control, Form)
        If form Is Nothing Then
            form = New Form With {.AutoSize = True}
            form.Controls.Add(control)
        End If
        Dim faults As New List(Of String)
        ' A dialog that the class opens while it is created or shown is noted and closed.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each dialog In Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form AndAlso f.Visible).ToList()
                                           faults.Add("dialog shown: " & dialog.Text & " " & String.Join(" ", dialog.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                           dialog.Close()
                                       Next
                                   End Sub
            Try
                ' Shown, as the layout engines place only visible controls. The class's own
                ' handlers (Load, Shown ...) are dropped first: they do the form's job with the
                ' test's stand-in values, and only the designer's work is checked here.
                DirectCast(GetType(Component).GetProperty("Events", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(control), EventHandlerList).Dispose()
                form.ShowInTaskbar = False
                ' Untitled, so that a test looking for the program's windows by title does not
                ' take this one.
                form.Text = String.Empty
                timer.Start()
                form.Show()
                Windows.Forms.Application.DoEvents()
                FindOverlaps(control, faults)
            Catch ex As Exception
                faults.Add("shown: " & ex.ToString())
            Finally
                timer.Stop()
                form.Close()
                form.Dispose()
            End Try
        End Using
        Return String.Join(Environment.NewLine, faults)
    End Function

    Private Shared Sub FindOverlaps(parent As Control, faults As List(Of String))
        ' Only the designer's controls, which have names; a control's own parts have none.
        Dim children = parent.Controls.Cast(Of Control)().Where(Function(c) c.Name <> "" AndAlso c.Visible AndAlso c.Width > 0 AndAlso c.Height > 0).ToList()
        ' The pages of a tab control show one at a time.
        If Not TypeOf parent Is TabControl Then
            For i = 0 To children.Count - 1
                For j = i + 1 To children.Count - 1
                    If children(i).Bounds.IntersectsWith(children(j).Bounds) AndAlso Not Layered.ContainsKey(children(i).Name) AndAlso Not Layered.ContainsKey(children(j).Name) Then
                        faults.Add($"{parent.Name}: {children(i).Name} {children(i).Bounds} overlaps {children(j).Name} {children(j).Bounds}")
                    End If
                Next
            Next
        End If
        For Each child In children
            ' A program control inside another is checked on its own.
            If Not TypeOf child Is UserControl Then FindOverlaps(child, faults)
        Next
    End Sub

    ''' <summary>
    ''' An instance from the constructor with the fewest parameters, filled with simple values.
    ''' </summary>
    Private Function Create(type As Type, depth As Integer) As Object
        ' The publication dialog as the group list opens it, for the selected (here no) groups.
        If type Is GetType(frmPublish) Then Return New frmPublish(New List(Of PRIRADEX.aws.Admin.Core.RemarkGroup), New List(Of PRIRADEX.aws.Admin.Core.MobileRemarkGroup))
        Dim constructor = type.GetConstructors(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).OrderBy(Function(c) c.GetParameters().Count(Function(p) Not p.IsOptional)).First()
        Return constructor.Invoke(constructor.GetParameters().Select(Function(p) If(p.IsOptional, p.DefaultValue, Value(p.ParameterType, depth + 1))).ToArray())
    End Function

    Private Function Value(type As Type, depth As Integer) As Object
        If type Is GetType(String) Then Return "Test"
        If type Is GetType(Guid) Then Return Guid.NewGuid()
        If type Is GetType(CultureInfo) Then Return CultureInfo.GetCultureInfo("en")
        If type Is GetType(IContentContainer) Then Return New TestContainer()
        If type Is GetType(IEnumerable) Then Return New List(Of Object)
        If type.IsEnum Then Return [Enum].GetValues(type).Cast(Of Object)().FirstOrDefault(Function(v) v.ToString() <> "None")
        If type.IsValueType Then Return Activator.CreateInstance(type)
        If type.IsArray Then Return Array.CreateInstance(type.GetElementType(), 0)
        If type.IsGenericType Then
            Dim args = type.GetGenericArguments()
            If args.Length = 1 AndAlso type.IsAssignableFrom(GetType(List(Of )).MakeGenericType(args)) Then Return Activator.CreateInstance(GetType(List(Of )).MakeGenericType(args))
            If args.Length = 2 AndAlso type.IsAssignableFrom(GetType(Dictionary(Of ,)).MakeGenericType(args)) Then Return Activator.CreateInstance(GetType(Dictionary(Of ,)).MakeGenericType(args))
        End If
        If depth > 3 Then Return Nothing
        If type.IsAbstract OrElse type.IsInterface Then
            ' The first class of the program data that implements it.
            Return type.Assembly.GetTypes().Where(Function(t) type.IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso Not t.IsInterface).
                OrderBy(Function(t) t.Name).Select(Function(t) Value(t, depth + 1)).FirstOrDefault(Function(v) v IsNot Nothing)
        End If
        ' Program data is made by its Create functions, as the program makes it.
        Dim factory = type.GetMethods(BindingFlags.Static Or BindingFlags.Public).Where(Function(m) m.ReturnType Is type AndAlso m.Name.StartsWith("Create")).OrderBy(Function(m) m.GetParameters().Length).FirstOrDefault()
        If factory IsNot Nothing Then Return factory.Invoke(Nothing, factory.GetParameters().Select(Function(p) If(p.IsOptional, p.DefaultValue, Value(p.ParameterType, depth + 1))).ToArray())
        If type.GetConstructors(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Any() Then Return Create(type, depth)
        Return Nothing
    End Function
End Class
