' Finds, creates, checks and stores settings for plug-in export providers kept as assemblies in a
' "CustomExport" folder next to the application. GetCustomExportProviderInfoList scans the
' matching DLLs and creates each type that implements IExportProvider through
' CreateExportProvider. It keeps the providers that are visible to the given customer as name,
' path and type records. The selected provider's name, path, type and property data are read from
' QQContainer.Settings, and GetSelectedExportProvider rebuilds the instance from them and loads it
' with the decoded properties. Property data is stored as Base64 of UTF-8 text whose key=value
' pairs are joined by a fixed separator; SerializeProviderProperties writes it and
' GetSelectedExportProviderProperties reads it.
Imports System.IO
Imports System.Reflection

Public NotInheritable Class CustomExportFunctions

    ''' <summary>
    ''' Joins key=value pairs in the serialized provider data. A key or value that contains this
    ''' sequence would split into extra pairs when read back.
    ''' </summary>
    Private Const PROVIDER_DATA_SEPARATOR As String = "|~|~|"
    Private Shared mLogger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    Private Sub New()
        ' exists to keep the compiler from creating a default constructor for this class
    End Sub

    ''' <summary>
    ''' Returns an empty list when the folder is missing or holds no matching DLLs. A DLL that
    ''' cannot be loaded is skipped without logging. A type-load failure while listing types is
    ''' logged, and the remaining DLLs are still scanned. Any other exception is rethrown and ends
    ''' the scan.
    ''' </summary>
    Public Shared Function GetCustomExportProviderInfoList(ByVal customerNumber As String) As List(Of CustomExportProviderInfo)

        Dim infoList As New List(Of CustomExportProviderInfo)
        Dim customExportPath As String = Path.Combine(My.Application.Info.DirectoryPath, "CustomExport")
        If Directory.Exists(customExportPath) Then
            ' if the custom export directory exists, gather the list of export assemblies
            Dim filePaths() As String = Directory.GetFiles(customExportPath, "QuickQuote.CustomExport*.dll", SearchOption.TopDirectoryOnly)
            For Each filePath As String In filePaths
                Dim assy As Reflection.Assembly

                Try
                    ' LoadFile loads by exact path. On failure assy stays Nothing, so this file is
                    ' passed over.
                    assy = Assembly.LoadFile(filePath)
                Catch
                    assy = Nothing
                End Try

                Try
                    If Not assy Is Nothing Then
                        ' enumerate the types in the assembly
                        For Each exportType As Type In assy.GetTypes()
                            ' Interface types have no BaseType, so the first test drops them. Only
                            ' classes and structures that implement IExportProvider go on to be
                            ' created.
                            If Not exportType.BaseType Is Nothing AndAlso GetType(EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider).IsAssignableFrom(exportType) Then
                                ' found a type that derives from 'IExporter'
                                Dim provider As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider = CreateExportProvider(filePath, exportType.FullName)
                                ' Each candidate is created here only to read its Name and ask
                                ' IsVisibleToCustomer. The record keeps just the path and type
                                ' name, so later use builds a fresh instance.
                                If Not provider Is Nothing AndAlso provider.IsVisibleToCustomer(customerNumber) Then
                                    ' create a provider info for the provider
                                    infoList.Add(New CustomExportProviderInfo(provider.Name, filePath, exportType.FullName))
                                End If
                            End If
                        Next
                    End If

                Catch rtlex As ReflectionTypeLoadException
                    ' GetTypes throws this when some types in the file cannot be loaded. The file
                    ' is skipped after the outer exception and each loader exception, with its
                    ' index, are logged.
                    mLogger.ErrorException(String.Format("LoaderException encountered.  filePath={0}", filePath), rtlex)
                    If rtlex.LoaderExceptions IsNot Nothing Then
                        For i As Integer = 0 To rtlex.LoaderExceptions.Length - 1
                            Dim rtlexInner As Exception = rtlex.LoaderExceptions(i)
                            mLogger.ErrorException("LoaderException " + i.ToString(), rtlexInner)
                        Next
                    End If
                Catch ex As Exception
                    ' Everything except a type-load failure goes to the caller.
                    Throw
                End Try
            Next
        End If

        Return infoList

    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing when the file is missing or cannot be loaded, when the
    ''' type is not found or cannot be constructed, or when the instance does not implement
    ''' IExportProvider. A load, construction or cast failure is logged as a warning; a missing file
    ''' or an unknown type name is not.
    ''' </summary>
    Public Shared Function CreateExportProvider(ByVal assemblyPath As String, ByVal typeName As String) As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider

        Dim provider As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider = Nothing
        Dim providerAssembly As System.Reflection.Assembly = Nothing
        ' load the assembly
        Try
            If File.Exists(assemblyPath) Then
                providerAssembly = System.Reflection.Assembly.LoadFile(assemblyPath)
            End If
        Catch ex As Exception
            mLogger.WarnException(String.Format("Could not create an instance of custom export type '{0}' in the assembly located at '{1}'.", typeName, assemblyPath), ex)
            providerAssembly = Nothing
        End Try
        ' create instance of the type specified
        If Not providerAssembly Is Nothing Then
            Dim typeInstance As Object
            Try
                ' With ignoreCase False, an unknown type name returns Nothing rather than
                ' throwing, so provider stays Nothing without a log entry.
                typeInstance = providerAssembly.CreateInstance(typeName, False, BindingFlags.Default, Nothing, Nothing, Nothing, Nothing)
            Catch ex As Exception
                mLogger.WarnException(String.Format("Could not create an instance of custom export type '{0}' in the assembly located at '{1}'.", typeName, assemblyPath), ex)
                typeInstance = Nothing
            End Try
            ' cast the type to 'IExporter'
            If Not typeInstance Is Nothing Then
                Try
                    ' CType on an object that does not implement the interface throws
                    ' InvalidCastException, which is logged here and becomes Nothing.
                    provider = CType(typeInstance, EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider)
                Catch ex As Exception
                    mLogger.WarnException(String.Format("Could not cast an instance of custom export type '{0}' in the assembly located at '{1}' to the type of 'EltaVex.QuickQuote.Interfaces.CustomExport.IExporter'.", typeName, assemblyPath), ex)
                    provider = Nothing
                End Try
            End If
        End If
        Return provider

    End Function

    ''' <summary>
    ''' Copies the three stored settings into a new record without checking them.
    ''' IsSelectedExportProviderValid is the method that tests whether they still lead to a usable
    ''' provider.
    ''' </summary>
    Public Shared Function GetSelectedExportProviderInfo() As CustomExportProviderInfo

        Dim name As String = String.Empty
        Dim assemblyPath As String = String.Empty
        Dim typeName As String = String.Empty

        Dim settings As EltaVex.QuickQuote.Interfaces.ISettings = QQContainer.Settings
        name = settings.CustomExportProviderName
        assemblyPath = settings.CustomExportProviderPath
        typeName = settings.CustomExportProviderType
        settings = Nothing

        Return New CustomExportProviderInfo(name, assemblyPath, typeName)

    End Function

    ''' <summary>
    ''' Reverses SerializeProviderProperties. For example, Base64 of "host=a|~|~|port=9" gives
    ''' host→a and port→9. A pair with no "=", or with more than one "=" (such as a value "x=y"), is
    ''' dropped. A repeated key makes StringDictionary.Add throw.
    ''' </summary>
    Public Shared Function GetSelectedExportProviderProperties() As Specialized.StringDictionary

        Dim properties As New Specialized.StringDictionary
        Dim data As String = QQContainer.Settings.CustomExportProviderData
        If Not String.IsNullOrEmpty(data) Then
            ' Stored data that is not valid Base64 throws FormatException here, and nothing in
            ' this method catches it.
            data = Text.Encoding.UTF8.GetString(Convert.FromBase64String(data))
            Dim pairs() As String = Split(data, PROVIDER_DATA_SEPARATOR)
            For Each pair As String In pairs
                Dim keyValue() As String = Split(pair, "=")
                If keyValue.Length = 2 Then
                    properties.Add(keyValue(0), keyValue(1))
                End If
            Next
        End If
        Return properties

    End Function

    ''' <summary>
    ''' Returns Nothing when the stored provider cannot be created. Otherwise the new instance reads
    ''' the stored properties before it is returned.
    ''' </summary>
    Public Shared Function GetSelectedExportProvider() As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider

        Dim provider As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider = Nothing
        ' get the provider info
        Dim info As CustomExportProviderInfo = GetSelectedExportProviderInfo()
        ' create the provider
        provider = CreateExportProvider(info.AssemblyPath, info.TypeName)
        If Not provider Is Nothing Then
            ' initialize the provider
            Dim properties As Specialized.StringDictionary = GetSelectedExportProviderProperties()
            provider.ReadProperties(properties)
        End If
        Return provider

    End Function

    ''' <summary>
    ''' providerData is both input and output. The provider reads it, runs Configure, then writes
    ''' its settings back into the same dictionary. CreateExportProvider must succeed, because a
    ''' Nothing result makes the next call throw NullReferenceException.
    ''' </summary>
    Public Shared Sub ConfigureExportProvider(ByVal providerInfo As CustomExportProviderInfo, ByVal providerData As Specialized.StringDictionary)

        ' create the provider
        Dim provider As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider = CreateExportProvider(providerInfo.AssemblyPath, providerInfo.TypeName)
        ' initialize the provider
        provider.ReadProperties(providerData)
        ' call the provider to configure itself
        provider.Configure()
        ' update properties
        provider.WriteProperties(providerData)

    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing or an empty dictionary, and the reader turns that back
    ''' into an empty dictionary. StringDictionary keeps keys in lowercase, so {Host=a, Port=9}
    ''' becomes Base64 of "host=a|~|~|port=9", with pairs in the dictionary's enumeration order.
    ''' </summary>
    Public Shared Function SerializeProviderProperties(ByVal properties As Specialized.StringDictionary) As String

        Dim data As String = String.Empty
        If Not properties Is Nothing AndAlso properties.Count > 0 Then
            Dim sb As New Text.StringBuilder
            For Each key As String In properties.Keys
                ' The separator goes before every pair except the first, so the text never starts
                ' or ends with it.
                If sb.Length <> 0 Then
                    sb.Append(PROVIDER_DATA_SEPARATOR)
                End If
                sb.AppendFormat("{0}={1}", key, properties.Item(key))
            Next
            data = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(sb.ToString()))
            sb = Nothing
        End If
        Return data

    End Function

    ''' <summary>
    ''' Repeats the steps of CreateExportProvider without logging, adding an explicit type lookup.
    ''' It is True only when the path and type are non-empty, the file exists, and the load, lookup,
    ''' construction and cast all succeed. The instance it creates is discarded.
    ''' </summary>
    Public Shared Function IsSelectedExportProviderValid() As Boolean

        Dim isValid As Boolean = False
        Dim info As CustomExportProviderInfo = GetSelectedExportProviderInfo()
        If Not String.IsNullOrEmpty(info.AssemblyPath) AndAlso _
           Not String.IsNullOrEmpty(info.TypeName) AndAlso _
           File.Exists(info.AssemblyPath) Then

            ' can I create an assembly from the path?
            Dim providerAssembly As System.Reflection.Assembly
            Try
                providerAssembly = System.Reflection.Assembly.LoadFile(info.AssemblyPath)
            Catch
                providerAssembly = Nothing
            End Try

            If Not providerAssembly Is Nothing Then
                ' can I find the type?
                Dim exportProviderType As System.Type
                Try
                    ' With throwOnError False, an unknown name gives Nothing instead of an
                    ' exception.
                    exportProviderType = providerAssembly.GetType(info.TypeName, False)
                Catch
                    exportProviderType = Nothing
                End Try

                If Not exportProviderType Is Nothing Then
                    ' attempt to create an instance of the type
                    Dim exportProviderNewObj As Object
                    Try
                        exportProviderNewObj = providerAssembly.CreateInstance(info.TypeName, False, BindingFlags.Default, Nothing, Nothing, Nothing, Nothing)
                    Catch ex As Exception
                        exportProviderNewObj = Nothing
                    End Try

                    If Not exportProviderNewObj Is Nothing Then
                        ' attempt to cast the new object into an IExportProvider object
                        Dim provider As EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider
                        Try
                            provider = CType(exportProviderNewObj, EltaVex.QuickQuote.Interfaces.CustomExport.IExportProvider)
                        Catch ex As Exception
                            provider = Nothing
                        End Try

                        ' if provider is not nothing then all validations passed
                        isValid = (Not provider Is Nothing)
                    End If
                End If
            End If
        End If
        Return isValid

    End Function

    ''' <summary>
    ''' Immutable record of a provider's display name, assembly path and full type name. ToString
    ''' returns the name, which is the text a list control shows for an item.
    ''' </summary>
    Public NotInheritable Class CustomExportProviderInfo

        Private mName As String
        Private mAssemblyPath As String
        Private mTypeName As String

        Public Sub New(ByVal name As String, ByVal assemblyPath As String, ByVal typeName As String)
            mName = name
            mAssemblyPath = assemblyPath
            mTypeName = typeName
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mName
            End Get
        End Property
        Public ReadOnly Property AssemblyPath As String
            Get
                Return mAssemblyPath
            End Get
        End Property
        Public ReadOnly Property TypeName As String
            Get
                Return mTypeName
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return mName
        End Function

    End Class

End Class
