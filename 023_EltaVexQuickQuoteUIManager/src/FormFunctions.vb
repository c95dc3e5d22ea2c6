' Static helpers for Windows Forms: centering a form on the screen or on another form, setting the
' standard icon, saving and restoring window placement, and deciding from a quote's details
' whether builder agreement printing is offered and enabled. SaveFormPlacement reads a form's
' placement through user32 GetWindowPlacement and stores ten comma-separated numbers under the
' form's Name. RestoreFormPlacement reads that string back in the same order and passes it to
' SetWindowPlacement. Both use frm.Handle, so they act on the form's native window. The centering
' and icon helpers report errors through ErrMustStop and ErrorIn, while the placement helpers
' rethrow.
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.HuntERR31

Public NotInheritable Class FormFunctions

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order when marshaled to user32, and length
    ''' must hold the marshaled size of this structure before either call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure WINDOWPLACEMENT
        ' Taken from http://pinvoke.net/default.aspx/Structures/WINDOWPLACEMENT.html
        Public length As UInt32
        Public flags As UInt32
        Public showCmd As UInt32
        Public ptMinPosition As System.Drawing.Point
        Public ptMaxPosition As System.Drawing.Point
        Public rcNormalPosition As System.Drawing.Rectangle
    End Structure

    <DllImport("user32", SetLastError:=True)> Private Shared Function GetWindowPlacement(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    End Function
    <DllImport("user32", SetLastError:=True)> Private Shared Function SetWindowPlacement(ByVal hWnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer
    End Function

    ''' <summary>
    ''' The private constructor prevents instances, so only the shared members are used.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Sub CenterForm(ByVal frm As Windows.Forms.Form)
        On Error GoTo ErrorHandler
        Dim l As Integer = 0
        Dim t As Integer = 0
        Dim rScrn As Rectangle

        With My.Computer.Screen
            rScrn = .WorkingArea
        End With
        ' Centers within the working area and clamps to its top-left edge. For a working area of
        ' 0,0,1920x1040 and a form 800 wide, l = 0 + 560 = 560. A form 2000 wide gives -40, which
        ' is clamped to 0.
        l = rScrn.Left + CInt((((rScrn.Width - frm.Width) / 2)))
        If l < rScrn.Left Then
            l = rScrn.Left
        End If
        t = rScrn.Top + CInt((((rScrn.Height - frm.Height) / 2)))
        If t < rScrn.Top Then
            t = rScrn.Top
        End If

        ' Only X and Y are specified, so the zero width and height are ignored and the form keeps
        ' its size.
        frm.SetBounds(l, t, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-executes the failing statement; otherwise
        ' ErrorIn is called with the method name and arguments.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FormFunctions.CenterForm(frm)", frm, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub CenterForm(ByVal parent As Windows.Forms.Form, ByVal child As Windows.Forms.Form)
        On Error GoTo ErrorHandler
        ' Manual start position makes the assigned Location apply when the child is shown.
        child.StartPosition = Windows.Forms.FormStartPosition.Manual
        ' No clamping to the screen here. For a parent at (100,100) sized 800x600 and a child of
        ' 400x300, the child goes to (300,250).
        child.Location = New Point(CInt(parent.Location.X + (parent.Width - child.Width) / 2), CInt(parent.Location.Y + (parent.Height - child.Height) / 2))
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FormFunctions.CenterForm(parent,child)", New Object() {parent, child}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub LoadStandardIcon(ByVal frm As Windows.Forms.Form)
        On Error GoTo ErrorHandler
        'Create a normalized Icon for consistency
        frm.Icon = My.Resources.QuickQuoteIcon
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FormFunctions.LoadStandardIcon(frm)", frm, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Public Shared Sub RestoreFormPlacement(ByVal frm As Windows.Forms.Form)
        Try
            'This will restore a form to its last location

            Dim formPlacement As String = QQContainer.Settings.ReadProgramSetting(frm.Name, "WindowPlacement", String.Empty)
            ' With no saved value the form keeps whatever position it already has.
            If String.IsNullOrEmpty(formPlacement) Then
                Return
            End If

            Dim pieces() As String = Split(formPlacement, ",")

            ' A value without exactly ten pieces is ignored rather than partly applied.
            If pieces.Length <> 10 Then
                Return
            End If

            Dim wp As New WINDOWPLACEMENT

            ' Pieces are read in the same order SaveFormPlacement writes them, and AndAlso stops
            ' at the first unparsable piece, so any bad number skips the restore entirely.
            If UInteger.TryParse(pieces(0), wp.flags) AndAlso UInteger.TryParse(pieces(1), wp.showCmd) _
            AndAlso Integer.TryParse(pieces(2), wp.ptMinPosition.X) AndAlso Integer.TryParse(pieces(3), wp.ptMinPosition.Y) _
            AndAlso Integer.TryParse(pieces(4), wp.ptMaxPosition.X) AndAlso Integer.TryParse(pieces(5), wp.ptMaxPosition.Y) _
            AndAlso Integer.TryParse(pieces(6), wp.rcNormalPosition.X) AndAlso Integer.TryParse(pieces(7), wp.rcNormalPosition.Y) _
            AndAlso Integer.TryParse(pieces(8), wp.rcNormalPosition.Width) AndAlso Integer.TryParse(pieces(9), wp.rcNormalPosition.Height) Then

                wp.length = CUInt(Marshal.SizeOf(wp))
                Dim hr As Integer = SetWindowPlacement(frm.Handle, wp)
            End If

        Catch

            Throw
        End Try
    End Sub
    Public Shared Sub SaveFormPlacement(ByVal frm As Windows.Forms.Form)
        Try
            Dim wp As New WINDOWPLACEMENT
            wp.length = CUInt(Marshal.SizeOf(wp))
            ' A nonzero return means the placement was read; on a zero return nothing is written
            ' and any earlier saved value stays.
            Dim gotPlacement As Boolean = GetWindowPlacement(frm.Handle, wp) <> 0
            If gotPlacement Then
                Dim placement As String = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9}", wp.flags, wp.showCmd, wp.ptMinPosition.X, wp.ptMinPosition.Y, wp.ptMaxPosition.X, wp.ptMaxPosition.Y, wp.rcNormalPosition.X, wp.rcNormalPosition.Y, wp.rcNormalPosition.Width, wp.rcNormalPosition.Height)
                QQContainer.Settings.WriteProgramSetting(frm.Name, "WindowPlacement", placement)
            End If
        Catch

            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as one detail's catalog has PrintEndNotes set, and False for a missing
    ''' or empty quote.
    ''' </summary>
    Public Shared Function ShowPrintBuilderAgreement(ByVal quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote) As Boolean

        ' Show the AgreeToBuild button if the catalog has set PrintEndNotes to yes.
        'If that is the case then the Builder Agreement may well need to be printed...
        'this is not the Agree to Build button.
        Dim RetVal As Boolean = False
        If quote IsNot Nothing AndAlso quote.Details IsNot Nothing AndAlso quote.Details.Count > 0 Then
            For Each detail In quote.Details
                'For quotes - if any of the details require the end notes to be printed we do want these available...
                'might also want to show the Agree to Build button?

                If detail.Catalog.CatalogSettings.PrintEndNotes Then
                    RetVal = True
                    Exit For
                End If

            Next
        End If

        Return RetVal

    End Function
    ''' <summary>
    ''' Starts True, so a missing or empty quote yields True; otherwise each detail's catalog rule
    ''' is asked in turn and the loop stops at the first False.
    ''' </summary>
    Public Shared Function EnablePrintBuilderAgreement(ByVal quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote) As Boolean
        Dim RetVal As Boolean = True
        If quote IsNot Nothing AndAlso quote.Details IsNot Nothing AndAlso quote.Details.Count > 0 Then
            For Each detail In quote.Details
                RetVal = detail.Catalog.SpecialRules.EnablePrintingBuilderAgreement()
                If Not RetVal Then
                    Exit For
                End If
            Next
        End If

        Return RetVal
    End Function

End Class
