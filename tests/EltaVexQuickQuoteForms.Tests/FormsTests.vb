Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports Xunit

''' <summary>
''' Every window opens: each Form and UserControl class of the user interface, the bar editor, the
''' reports and the updater is created and its InitializeComponent runs with the resources that its
''' Designer code asks for (layout, texts, image lists); and every string class (My.Resources.I18n…)
''' of the program answers each of its keys with text. The settings are in the container, as the
''' start puts them there, since some handlers that the Designer code raises read them.
''' </summary>
Public Class FormsTests
    Implements IDisposable

    Private ReadOnly m_home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Public Sub New()
        Directory.CreateDirectory(m_home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_home)
        Dim configuration As New JwMidevioConfig()
        File.WriteAllText(Path.Combine(configuration.ApplicationDataFolder, "MIDEVIO.INI"), "[Databases]" & vbLf)
        QQContainer.AddConfigObject(configuration)
        Dim settings As New JwMidevioSettings()
        settings.InitializeObject(configuration)
        QQContainer.AddSettingsObject(settings)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_oldConfigHome)
        Directory.Delete(m_home, True)
    End Sub

    <Theory>
    <InlineData("EltaVexQuickQuoteUserInterface")>
    <InlineData("EltaVexQuickQuoteBLDrawBarEditor")>
    <InlineData("EltaVexQuickQuoteReports")>
    <InlineData("QQAutoUpdate")>
    Public Sub EveryWindowOfThePartInitializes(part As String)
        Dim failures As New List(Of String)
        Dim windows = Assembly.Load(part).GetTypes().Where(Function(t) Not t.IsAbstract AndAlso
            (GetType(Form).IsAssignableFrom(t) OrElse GetType(UserControl).IsAssignableFrom(t))).ToList()
        Assert.NotEmpty(windows)
        For Each window In windows
            Try
                Create(window)
            Catch ex As Exception
                Dim e As Exception = ex
                Do While e.InnerException IsNot Nothing
                    e = e.InnerException
                Loop
                failures.Add(window.FullName & ": " & e.GetType().Name & ": " & e.Message)
            End Try
        Next
        Assert.True(failures.Count = 0, String.Join(vbLf, failures))
    End Sub

    ''' <summary>
    ''' The window is made by its own parameterless constructor; where it has none, or where that
    ''' constructor fails after InitializeComponent on state that only a caller hands in, its base
    ''' is constructed and its InitializeComponent is run on its own.
    ''' </summary>
    Private Shared Sub Create(window As Type)
        Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim constructor As ConstructorInfo = window.GetConstructor(flags, Nothing, Type.EmptyTypes, Nothing)
        If constructor IsNot Nothing Then
            Try
                GC.SuppressFinalize(constructor.Invoke(Nothing))
                Return
            Catch ex As TargetInvocationException When Not ex.InnerException.StackTrace.Contains("InitializeComponent")
            End Try
        End If
        Dim instance As Object = FormatterServices.GetUninitializedObject(window)
        GC.SuppressFinalize(instance)
        Dim baseType As Type = window.BaseType
        Do While baseType.GetConstructor(flags, Nothing, Type.EmptyTypes, Nothing) Is Nothing
            baseType = baseType.BaseType
        Loop
        baseType.GetConstructor(flags, Nothing, Type.EmptyTypes, Nothing).Invoke(instance, Nothing)
        Dim initialize As MethodInfo = window.GetMethod("InitializeComponent", flags Or BindingFlags.DeclaredOnly)
        If initialize IsNot Nothing Then initialize.Invoke(instance, Nothing)
    End Sub

    <Fact>
    Public Sub EveryStringKeyHasText()
        Dim empty As New List(Of String)
        Dim classes As Integer = 0
        For Each file In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory).Where(Function(f) f.EndsWith(".dll") OrElse f.EndsWith(".exe"))
            Dim part As Assembly
            Try
                part = Assembly.LoadFrom(file)
            Catch ex As BadImageFormatException
                Continue For
            End Try
            Dim types As Type()
            Try
                types = part.GetTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            For Each strings In types.Where(Function(t) t.Name.StartsWith("I18n") AndAlso t.Namespace IsNot Nothing AndAlso t.Namespace.EndsWith("My.Resources"))
                classes += 1
                For Each key In strings.GetProperties(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).Where(Function(p) p.PropertyType Is GetType(String))
                    Dim text As String = Nothing
                    Try
                        text = CStr(key.GetValue(Nothing))
                    Catch ex As TargetInvocationException When TypeOf ex.InnerException Is Resources.MissingManifestResourceException
                        empty.Add(strings.FullName & " (no resources)")
                        Exit For
                    End Try
                    If String.IsNullOrEmpty(text) Then empty.Add(strings.FullName & "." & key.Name)
                Next
            Next
        Next
        Assert.True(classes > 0)
        Assert.True(empty.Count = 0, String.Join(vbLf, empty))
    End Sub

End Class
