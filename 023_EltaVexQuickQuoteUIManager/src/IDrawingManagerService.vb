Imports System.IO
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.Graph

''' <summary>
''' Node for one line item in the layout graph. Equality and hashing use Id alone, so two nodes
''' whose items sit at the same index under different parents compare equal.
''' </summary>
Public Class LineItemNodeBase
    Implements ILineItemNodeBase, IEqualityComparer


    Private m_lineItem As Interfaces.Attributer.ILineItem
    Private m_ID As Integer
    Public Sub New(ByVal lineitem As Interfaces.Attributer.ILineItem)
        m_lineItem = lineitem
        ' Id is the item's index in its parent's MullSubLines at construction time and is not
        ' updated if that list is reordered later. A line item with no ParentLineItem fails
        ' here with a NullReferenceException.
        m_ID = lineitem.ParentLineItem.MullSubLines.IndexOf(lineitem)
    End Sub

    Public ReadOnly Property Id As Integer Implements Generics.Graph.Interfaces.INodeBase.Id
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property LineItem As Interfaces.Attributer.ILineItem Implements ILineItemNodeBase.LineItem
        Get
            Return m_lineItem
        End Get
    End Property

    ''' <summary>
    ''' Comparison by Id happens only when this member is called through a
    ''' LineItemNodeBase-typed reference, or when the instance is used as an IEqualityComparer.
    ''' </summary>
    Public Overloads Function Equals(ByVal rhs As Object) As Boolean
        ' Binds to the two-argument comparer overload below, not to Object.Equals.
        Return Equals(Me, rhs)
    End Function

    Public Overloads Function GetHashCode() As Integer
        Return GetHashCode(Me)
    End Function

    ''' <summary>
    ''' Implement IEqualityComparer
    ''' </summary>
    Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer.Equals
        ' Covers the case where both are Nothing.
        If Object.ReferenceEquals(x, y) Then
            Return True
        End If

        If x Is Nothing OrElse y Is Nothing Then
            Return False
        End If

        ' Either argument that is not an ILineItemNodeBase throws InvalidCastException. Any
        ' implementer is compared by Id, not only this class.
        Dim rhsx As ILineItemNodeBase = CType(x, ILineItemNodeBase)
        Dim rhsy As ILineItemNodeBase = CType(y, ILineItemNodeBase)
        Return rhsx.Id = rhsy.Id
    End Function

    ''' <summary>
    ''' Implement IEqualityComparer
    ''' </summary>
    Public Overloads Function GetHashCode(ByVal obj As Object) As Integer Implements IEqualityComparer.GetHashCode
        ' Nothing hashes to 0, which stays consistent with Equals treating two Nothing values
        ' as equal.
        If obj Is Nothing Then
            Return 0
        End If
        Dim lItemBase = CType(obj, ILineItemNodeBase)
        ' Hash comes from Id only, so it agrees with Equals: equal Ids give equal hashes.
        Return lItemBase.Id.GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        ' An Id of 3 gives "3:" followed by the item's MullPosition.
        Return String.Format("{0}:{1}", Id, LineItem.MullPosition)
    End Function
End Class


''' <summary>
''' Adds nothing to the base edge except the "vertical - " prefix in ToString.
''' </summary>
Public Class VerticalDirectedEdge
    Inherits LineItemDirectedEdge
    Implements IVerticalDirectedEdge

    Public Sub New(ByVal sourceNode As ILineItemNodeBase, destNode As ILineItemNodeBase)
        MyBase.New(sourceNode, destNode)
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("vertical - {0}", MyBase.ToString)
    End Function
End Class


''' <summary>
''' Holds only shared members. The private constructor prevents instances.
''' </summary>
Public NotInheritable Class HelpFunctions
    Private Sub New()

    End Sub

    ''' <summary>The modes of ShowHelp, under the names the screens use.</summary>
    Public Enum enmHelpType
        HELP_CONTENT = 0
        HELP_SEARCH = 1
        HELP_INDEX = 2
    End Enum

    Public Enum ShowFormHelp
        enumHelpShowContents = enmHelpType.HELP_CONTENT
        enumHelpShowSearch = enmHelpType.HELP_SEARCH
        enumHelpShowIndex = enmHelpType.HELP_INDEX
    End Enum

    ''' <summary>
    ''' Displays the help in the specified <paramref name="mode" /> for the Interview Editor
    ''' </summary>
    ''' <param name="parent">Sets the parent form for the help</param>
    ''' <param name="mode">Determines the type of help to display</param>
    ''' <remarks></remarks>
    Public Shared Function ShowHelp(ByVal parent As Form, ByVal mode As Integer) As Boolean

        ' On an error, ErrMustStop returning True makes Resume rerun the failing statement.
        ' Otherwise ErrorIn is called, and if it returns, the function ends with its default
        ' value False.
        On Error GoTo ErrorHandler
        ' The file name carries the UI culture, e.g. "de-DE" gives
        ' "eltavex_quick_quote[de-DE].chm".
        Dim filename As String = String.Format("eltavex_quick_quote[{0}].chm", MyQuickQuoteContainerProperty.QQContainer.Settings.UICultureName)

        Return ShowHelp(parent, mode, filename, "welcometojeld_wenquickquot.htm")

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("HelpFunctions.ShowHelp(parent,mode)", New Object() {parent, mode}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Displays the help in the specified <paramref name="mode" /> for the 
    ''' specified <paramref name="helpFileName" />
    ''' </summary>
    ''' <param name="parent">Sets the parent form for the help</param>
    ''' <param name="mode">Determines the type of help to display</param>
    ''' <param name="helpFileName">Is the name of the help file</param>
    ''' <returns>True if the file was found, False otherwise</returns>
    ''' <remarks>Returns a boolean value for easier testing with the unit tests</remarks>
    Public Shared Function ShowHelp(ByVal parent As Form, ByVal mode As Integer, ByVal helpFileName As String) As Boolean

        On Error GoTo ErrorHandler
        ' No table of contents topic is passed, so mode values outside -1, 1 and 2 open the
        ' contents tab with no topic.
        Return ShowHelp(parent, mode, helpFileName, Nothing)

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("HelpFunctions.ShowHelp(parent,mode,helpFileName)", New Object() {parent, mode, helpFileName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Displays the help in the specified <paramref name="mode" /> for the 
    ''' specified <paramref name="helpFileName" />
    ''' </summary>
    ''' <param name="parent">Sets the parent form for the help</param>
    ''' <param name="mode">Determines the type of help to display</param>
    ''' <param name="helpFileName">Is the name of the help file</param>
    ''' <param name="tableOfContentsName">Is the name of the table of contents tab</param>
    ''' <returns>True if the file was found, False otherwise</returns>
    ''' <remarks>Returns a boolean value for easier testing with the unit tests</remarks>
    Public Shared Function ShowHelp(ByVal parent As Form, ByVal mode As Integer, ByVal helpFileName As String, ByVal tableOfContentsName As String) As Boolean

        On Error GoTo ErrorHandler
        ' The path is resolved against the application directory, not the current directory.
        Dim filename As String = Path.Combine(My.Application.Info.DirectoryPath, helpFileName)
        Dim success As Boolean = File.Exists(filename)

        If success = True Then
            Select Case mode
                ' Mode -1 shows nothing but still reports whether the file exists.
                Case -1
                Case 1
                    Help.ShowHelp(parent, filename, HelpNavigator.Find, String.Empty)
                Case 2
                    Help.ShowHelp(parent, filename, HelpNavigator.Index)
                ' Every other mode, including 0, opens the table of contents.
                Case Else
                    Help.ShowHelp(parent, filename, HelpNavigator.TableOfContents, tableOfContentsName)
            End Select
        End If

        ' False means the file was missing and no help was opened.
        Return success

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("HelpFunctions.ShowHelp(parent,mode,helpFileName,tableOfContentsName)", New Object() {parent, mode, helpFileName, tableOfContentsName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

End Class
