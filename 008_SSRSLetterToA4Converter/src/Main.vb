' Reads colon-separated command-line switches into a settings dictionary, validates them, and
' fills in defaults for the input directory, output directory and paper size. It then collects
' either one .rdl* file or every .rdl* file in a directory. Each file's text goes to an
' ISSRSSizeConverter, and the returned XML is written to the output directory under a name with
' the paper kind appended. A conversion exception skips only that file, and the run continues with
' the rest.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Collections.ObjectModel

Public Module Main

    ''' <summary>
    ''' Switch names are lower case, and settings are stored under lower-cased keys, so lookups with
    ''' these constants match however the user typed the switch.
    ''' </summary>
    Private Const inputFile As String = "/if"
    Private Const outputFile As String = "/of"
    Private Const inputDirectory As String = "/id"
    Private Const outputDirectory As String = "/od"
    Private Const size As String = "/size"

    Public Sub Main()
        Console.WriteLine("Starting Main")
        Console.WriteLine("starting: SSRSSizeConverter")
        ProcessArguments(New SSRSSizeConverter(), My.Application.CommandLineArgs)
        Console.WriteLine("conversion finished, exiting main")
    End Sub
    Private Function IsValidArg(ByVal arg As String) As Boolean
        If arg.Equals(inputfile, StringComparison.InvariantCultureIgnoreCase) Then Return True
        If arg.Equals(outputFile, StringComparison.InvariantCultureIgnoreCase) Then Return True
        If arg.Equals(inputDirectory, StringComparison.InvariantCultureIgnoreCase) Then Return True
        If arg.Equals(outputDirectory, StringComparison.InvariantCultureIgnoreCase) Then Return True
        If arg.Equals(size, StringComparison.InvariantCultureIgnoreCase) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Takes the converter as an interface, so the argument handling and the file loop run
    ''' unchanged with any implementation.
    ''' </summary>
    Public Sub ProcessArguments(ByVal converter As ISSRSSizeConverter, ByVal cmdLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String))

        Dim settings As New Dictionary(Of String, String)

        For Each arg In cmdLineArgs
            Console.WriteLine(arg)
        Next

        For Each arg In cmdLineArgs
            ' Each argument must split into exactly two parts on ':'. For example, '/id:reports'
            ' gives '/id' and 'reports'; anything else is rejected before the other checks run.
            Dim argSplit As String() = Split(arg, ":")
            If (argSplit.Length <> 2) Then Throw New ArgumentException("Invalid argument: " & arg)
            If settings.ContainsKey(argSplit(0)) Then Throw New ArgumentException("Duplicated argument: " & arg)
            If Not (IsValidArg(argSplit(0))) Then Throw New ArgumentException("Unknown argument: " & arg)
            If argSplit(0).Equals(inputfile, StringComparison.InvariantCultureIgnoreCase) And Not File.Exists(argSplit(1)) Then Throw New ArgumentException("'/if' file does not exist: " & arg)
            If argSplit(0).Equals(inputfile, StringComparison.InvariantCultureIgnoreCase) And Not Path.GetExtension(argSplit(1)).ToLowerInvariant().StartsWith(".rdl") Then Throw New ArgumentException("'/if' file must be an rdl* file: " & arg)
            If argSplit(0).Equals(inputDirectory, StringComparison.InvariantCultureIgnoreCase) And Not Directory.Exists(argSplit(1)) Then Throw New ArgumentException("'/id' directory does not exist: " & arg)
            settings.Add(argSplit(0).ToLowerInvariant(), argSplit(1))
        Next

        If settings.ContainsKey(outputFile) And Not settings.ContainsKey(inputfile) Then
            settings.Remove(outputFile)
            Console.WriteLine("Ignoring '/of' argument because '/if' argument was not supplied")
        End If

        ' From here on /id and /od are always present, so later code reads them without checking.
        If Not settings.ContainsKey(inputDirectory) Then
            settings.Add(inputDirectory, Directory.GetCurrentDirectory())
            Console.WriteLine("Using current directory '" & settings(inputDirectory) & "' because '/id' argument was not supplied")
        End If

        If Not settings.ContainsKey(outputDirectory) Then
            settings.Add(outputDirectory, Directory.GetCurrentDirectory())
            Console.WriteLine("Using current directory '" & settings(outputDirectory) & "' because '/od' argument was not supplied")
        ElseIf Not Directory.Exists(settings(outputDirectory)) Then
            Console.WriteLine("Creating directory: '" & settings(outputDirectory))
            Directory.CreateDirectory(settings(outputDirectory))
        End If

        Dim pk As PaperKind
        ' A missing or unparseable /size falls back to A4. The parse is case-sensitive, so
        ' '/size:a4' also reaches A4 only through the fallback.
        If Not settings.ContainsKey(size) OrElse (settings.ContainsKey(size) AndAlso Not [Enum].TryParse(Of PaperKind)(settings(size), pk)) Then
            pk = PaperKind.A4
        Else
            pk = CType([Enum].Parse(GetType(PaperKind), settings(size), False), PaperKind)
        End If

        Dim toConvert As New List(Of String)
        If settings.ContainsKey(inputFile) Then
            toConvert.Add(settings(inputFile))
        ElseIf settings.ContainsKey(inputDirectory) Then
            ' Because /id was defaulted above, this branch runs whenever /if is absent. The
            ' pattern picks up .rdl and .rdlc files alike.
            toConvert.AddRange(Directory.GetFiles(settings(inputDirectory), "*.rdl*"))
        End If

        Dim sizeConverter = converter

        Dim a4 As String = String.Empty

        For Each fileToConvert In toConvert
            ' With pk = A4, 'SalesA4.rdl' contains 'A4.' and is skipped; that is the name this
            ' loop itself writes for 'Sales.rdl'.
            If Not fileToConvert.Contains(pk.ToString() & ".") Then 'exclude already converted files
                Console.WriteLine("converting: " & fileToConvert)
                Dim rdl As String = File.ReadAllText(fileToConvert)
                ' Only conversion errors are caught here. Reading or writing a file can still
                ' throw and end the whole run.
                Try
                    a4 = sizeConverter.Convert(rdl, pk)
                Catch ex As Exception
                    Console.Write(fileToConvert & ": " & ex.ToString())
                    Continue For
                End Try

                ' /of survives only when /if is set, so a fixed name applies to a single file.
                ' Otherwise 'Sales.rdl' becomes 'SalesA4.rdl'.
                Dim fileName As String = If(settings.ContainsKey(outputFile), settings(outputFile), Path.GetFileNameWithoutExtension(fileToConvert) & pk.ToString() & Path.GetExtension(fileToConvert))
                Dim writePath As String = Path.Combine(settings(outputDirectory), fileName)

                File.WriteAllText(writePath, a4)
            End If
        Next
    End Sub

End Module
