Imports System.Reflection

''' <summary>
''' This class will hold data used in checking for updated versions for the various catlogs supplied in this installation
''' </summary>
Public Class CatalogData

    Protected m_path As String = String.Empty
    ''' <summary>
    ''' Within this class only setting FilePath assigns these two values, so they stay Nothing
    ''' and Guid.Empty until then.
    ''' </summary>
    Protected m_ver As Version
    Protected m_assemblyGuid As Guid
    Protected m_name As String

    ''' <summary>
    ''' FilePath to the catalog file on the local workstation to check for versioning
    ''' </summary>
    ''' <value>
    ''' The file path.
    ''' </value>
    Public Property FilePath() As String
        Get
            Return Me.m_path
        End Get
        Set(ByVal value As String)
            Me.m_path = value
            ' Every assignment reads the catalog's version and GUID at once, so the path must
            ' point to a loadable assembly before it is set. An AssemblyGuid assigned earlier
            ' is overwritten here.
            SetProps()
        End Set
    End Property

    ''' <summary>
    ''' Gets the version as pulled out from the catalogs custom attribute assemblyversion
    ''' </summary>
    ''' <value>
    ''' The version.
    ''' </value>
    Property Version() As Version
        Get
            Return Me.m_ver
        End Get
        Protected Set(ByVal value As Version)
            Me.m_ver = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the assembly GUID as pulled out from the catalogs custom attribute assemblyguid
    ''' </summary>
    ''' <value>
    ''' The assembly GUID.
    ''' </value>
    Public Property AssemblyGuid() As Guid
        Get
            Return Me.m_assemblyGuid
        End Get
        Set(ByVal value As Guid)
            Me.m_assemblyGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the name of the catalog
    ''' </summary>
    ''' <value>
    ''' The name of the catalog.
    ''' </value>
    Public Property Name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal value As String)
            Me.m_name = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the properties related to the version and assemblyguid
    ''' </summary>
    Private Sub SetProps()
        ' Each call creates its own AppDomain and removes it again, so the catalog dll is
        ' inspected there rather than in the application's own domain.
        Dim domain As AppDomain = AppDomain.CreateDomain("catalogDomain")
        Dim remobjChecker As AgentInAppDomain = DirectCast(domain.CreateInstanceAndUnwrap(GetType(AgentInAppDomain).Assembly.GetName().FullName, GetType(AgentInAppDomain).FullName), AgentInAppDomain)

        remobjChecker.LoadAssembly(Me.m_path)
        ' Both values are read through the proxy before the domain is unloaded, because calls
        ' on that proxy fail once its domain is gone.
        Me.Version = remobjChecker.Version
        Me.AssemblyGuid = remobjChecker.AssemblyGuid

        AppDomain.Unload(domain)
    End Sub
End Class

''' <summary>
''' This class will be used in its own appdomain to prevent you from locking the catalog dll on your system.
''' 
''' This is based on code provided at http://blogs.msdn.com/b/suzcook/archive/2003/05/29/57143.aspx and by information found at http://msdn.microsoft.com/en-us/library/9f0satdy.aspx
''' Working examples can be found at http://www.codeproject.com/Articles/173931/How-to-Display-Catalog-Versions-on-Login-Form-and
''' </summary>
Public Class AgentInAppDomain
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Default to Nothing and Guid.Empty when nothing assigns them.
    ''' </summary>
    Private m_version As Version
    Private m_assemblyGuid As Guid

    ''' <summary>
    ''' Initializes a new instance of the <see cref="AgentInAppDomain" /> class.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Gets the version of the loaded assembly
    ''' </summary>
    ''' <value>
    ''' The version.
    ''' </value>
    Public ReadOnly Property Version As Version
        Get
            Return m_version
        End Get
    End Property

    ''' <summary>
    ''' Gets the assemblyGUID from the assembly custom attributes found in the catalog
    ''' </summary>
    ''' <value>
    ''' The assembly GUID.
    ''' </value>
    Public ReadOnly Property AssemblyGuid As Guid
        Get
            Return m_assemblyGuid
        End Get
    End Property

    ''' <summary>
    ''' Loads the catalog into this object's domain and reads its version and its Guid attribute.
    ''' </summary>
    Public Sub LoadAssembly(ByVal assemblyPath As String)
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(assemblyPath)
        m_version = asm.GetName().Version
        Dim guidAttribute As System.Runtime.InteropServices.GuidAttribute = CType(Attribute.GetCustomAttribute(asm, GetType(System.Runtime.InteropServices.GuidAttribute)), System.Runtime.InteropServices.GuidAttribute)
        If guidAttribute IsNot Nothing Then m_assemblyGuid = New Guid(guidAttribute.Value)
    End Sub

End Class
