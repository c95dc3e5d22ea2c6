Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFOperationLog

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFOperationLog", GetType(I18nFOperationLog).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Are you sure you want to delete {0} selected Log Entries?.
        '''</summary>
        Friend Shared ReadOnly Property AreYouSureYouWantToDelete_0_SelectedLogEntries() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDelete_0_SelectedLogEntries", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Are you sure you want to delete the selected Log Entry?.
        '''</summary>
        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteTheSelectedLogEntry() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteTheSelectedLogEntry", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Confirm Log Delete.
        '''</summary>
        Friend Shared ReadOnly Property ConfirmLogDelete() As String
            Get
                Return ResourceManager.GetString("ConfirmLogDelete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete Log Entries.
        '''</summary>
        Friend Shared ReadOnly Property DeleteLogEntries() As String
            Get
                Return ResourceManager.GetString("DeleteLogEntries", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete Log Entry.
        '''</summary>
        Friend Shared ReadOnly Property DeleteLogEntry() As String
            Get
                Return ResourceManager.GetString("DeleteLogEntry", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to You must first select an item to delete..
        '''</summary>
        Friend Shared ReadOnly Property ItemNotSelected() As String
            Get
                Return ResourceManager.GetString("ItemNotSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No.
        '''</summary>
        Friend Shared ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Details Available to Display..
        '''</summary>
        Friend Shared ReadOnly Property NoDetailsAvailable() As String
            Get
                Return ResourceManager.GetString("NoDetailsAvailable", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Items To Display.
        '''</summary>
        Friend Shared ReadOnly Property NoItemsToDisplay() As String
            Get
                Return ResourceManager.GetString("NoItemsToDisplay", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operation Log.
        '''</summary>
        Friend Shared ReadOnly Property OperationLog() As String
            Get
                Return ResourceManager.GetString("OperationLog", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Operation Log For: {0}.
        '''</summary>
        Friend Shared ReadOnly Property OperationLogFor_0_() As String
            Get
                Return ResourceManager.GetString("OperationLogFor_0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please Select a Log Entry Before Printing.
        '''</summary>
        Friend Shared ReadOnly Property PleaseSelectALogEntryBeforePrinting() As String
            Get
                Return ResourceManager.GetString("PleaseSelectALogEntryBeforePrinting", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Yes.
        '''</summary>
        Friend Shared ReadOnly Property Yes() As String
            Get
                Return ResourceManager.GetString("Yes", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
