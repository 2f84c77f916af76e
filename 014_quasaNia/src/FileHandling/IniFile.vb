' Keeps the sections and key/value pairs of ini-style text in nested dictionaries, which the
' constructor fills once, either from an existing file or from the given string itself. Both
' sources go through one parser, Load, which merges repeated sections and keeps the first value of
' a repeated key. The getters, the SetValueToKeyValue overloads and SetControl read these
' dictionaries, SetKey and the Remove methods change them, and Save or SaveAs writes them back
' out. Comments, blank lines and the original line order are lost, because only the dictionaries
' are written.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports quasaNia.GeneralTools

Namespace FileHandling
    ''' <summary>
    ''' A class for handling .ini files (Keys, Sections). 
    ''' New keys in a section are added immediately. The order of the lines is not preserved.
    ''' </summary>
    ''' <remarks>Associated SetValuetoKeyValue functions are provided for all simple types.</remarks>
    Public Class IniFile
        ''' <summary>
        ''' Maps a section name to its key/value pairs; names are case-sensitive because the
        ''' dictionaries use the default string comparer.
        ''' </summary>
        Private secs As New Dictionary(Of String, Dictionary(Of String, String))
        ''' <summary>
        ''' Holds the constructor's argument, whether it was a path or the contents, until SaveAs
        ''' replaces it.
        ''' </summary>
        Private fn As String


        ''' <summary>
        ''' List of the sections
        ''' </summary>
        Public ReadOnly Property Sections() As String()
            Get
                ' Copies the names in the dictionary's enumeration order; with no sections ret has
                ' upper bound -1, so an empty array is returned.
                Dim ret(secs.Count - 1) As String, i As Integer = 0
                For Each kvp In secs
                    ret(i) = kvp.Key
                    i += 1
                Next
                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Default property, so ini("Main") gives the key names of section Main; an unknown section
        ''' gives an empty array, not an error.
        ''' </summary>
        Default Public ReadOnly Property Keys(section As String) As String()
            Get
                If Not secs.ContainsKey(section) Then Return {}
                Dim ret(secs(section).Count - 1) As String, i As Integer = 0
                For Each kvp In secs(section)
                    ret(i) = kvp.Key
                    i += 1
                Next
                Return ret
            End Get
        End Property

        Public ReadOnly Property SectionCount() As Integer
            Get
                Return secs.Count
            End Get
        End Property


        ''' <summary>
        ''' Unlike Keys, this does not check the section first, so an unknown section makes the
        ''' lookup throw KeyNotFoundException.
        ''' </summary>
        Public ReadOnly Property KeyCount(section As String) As Integer
            Get
                Return secs(section).Count
            End Get
        End Property

        ''' <summary>
        ''' The filename
        ''' </summary>
        Public ReadOnly Property Filename() As String
            Get
                Return fn
            End Get
        End Property
        ''' <summary>
        ''' create a new ini file. Specify an existing filename to load the data, or the contents in a string to process
        ''' </summary>
        Public Sub New(FilenameOrContents As String)
            fn = FilenameOrContents
            ' A string that names an existing file is read from disk; anything else, including a
            ' path that does not exist, is parsed as ini text, and text with no '[' line gives no
            ' sections.
            If IO.File.Exists(FilenameOrContents) Then
                Loadfile(FilenameOrContents)
            Else
                FromString(FilenameOrContents)
            End If
        End Sub

        Private Function ReadHeader(s As String) As String
            Dim cut As Integer
            ' Strips the leading '[' and an optional trailing ']': "[Main]" (length 6) gives
            ' Mid(s, 2, 4) = "Main", and "[Main" (length 5) also gives Mid(s, 2, 4) = "Main".
            If Right(s, 1) = "]" Then
                cut = 1
            Else
                cut = 0
            End If
            Return Mid(s, 2, s.Length - 1 - cut)
        End Function

        Private Function ReadKey(s As String) As String()
            ' Splits at the first '=' only, so "a=b=c" gives key "a" and value "b=c"; neither part
            ' is trimmed, so spaces around '=' stay in the key and the value.
            Return Split(s, "=", 2, CompareMethod.Binary)
        End Function

        ''' <summary>
        ''' Attempt to change a value to the "Key" in the "Section". If the key exists then it is set. The value reference is only updated if it exists.
        ''' </summary>
        Public Sub SetValueToKeyValue(ByRef value As String, Section As String, Key As String)
            If ContainsKey(Section, Key) Then value = GetKey(Section, Key)
        End Sub

        Public Sub SetValueToKeyValue(ByRef value As Integer, Section As String, Key As String)
            ' IsNumeric guards the conversion, and the Double result is then narrowed implicitly
            ' to Integer, so a stored fractional value is rounded rather than rejected.
            If ContainsKey(Section, Key) AndAlso IsNumeric(GetKey(Section, Key)) Then value = StringToDouble(GetKey(Section, Key))
        End Sub
        Public Sub SetValueToKeyValue(ByRef value As Double, Section As String, Key As String)
            If ContainsKey(Section, Key) AndAlso IsNumeric(GetKey(Section, Key)) Then value = StringToDouble(GetKey(Section, Key))
        End Sub
        Private Function isbool(ByVal s As String) As Boolean
            s = LCase(s)
            ' Accepts true, false, 0 and 1 in any letter case; CBool then turns "1" into True and
            ' "0" into False.
            Return (s = "true" Or s = "false") Or s = "0" Or s = "1"
        End Function
        Public Sub SetValueToKeyValue(ByRef value As Boolean, Section As String, Key As String)
            If ContainsKey(Section, Key) AndAlso isbool(GetKey(Section, Key)) Then value = CBool(GetKey(Section, Key))
        End Sub

        Public Sub SetValueToKeyValue(ByRef value As Decimal, Section As String, Key As String)
            ' The value passes through Double before it becomes Decimal, so it keeps only Double
            ' precision.
            If ContainsKey(Section, Key) AndAlso IsNumeric(GetKey(Section, Key)) Then value = StringToDouble(GetKey(Section, Key))
        End Sub

        Public Sub SetValueToKeyValue(ByRef value As Single, Section As String, Key As String)
            If ContainsKey(Section, Key) AndAlso IsNumeric(GetKey(Section, Key)) Then value = StringToDouble(GetKey(Section, Key))
        End Sub

        ''' <summary>
        ''' Fills only TextBox, RichTextBox and NumericUpDown; any other control, or a non-numeric
        ''' value for a NumericUpDown, leaves the control unchanged.
        ''' </summary>
        Public Overloads Sub SetControl(c As Control, section As String, key As String)
            If Not ContainsKey(section, key) Then Exit Sub
            If TypeOf (c) Is TextBox Then CType(c, TextBox).Text = GetKey(section, key) : Exit Sub
            If TypeOf (c) Is RichTextBox Then CType(c, RichTextBox).Text = GetKey(section, key) : Exit Sub
            If TypeOf (c) Is NumericUpDown AndAlso IsNumeric(GetKey(section, key)) Then
                ' The string is converted implicitly to Decimal; a number outside the control's
                ' Minimum to Maximum range makes the Value setter throw.
                CType(c, NumericUpDown).Value = GetKey(section, key)
            End If
        End Sub
        Private Sub FromString(s As String)
            ' Wraps the text in a stream so that strings and files share the same Load routine.
            Dim data() As Byte = Encoding.Default.GetBytes(s)
            Dim ms As New MemoryStream(data)
            Dim r As New StreamReader(ms)
            Load(r)
        End Sub

        Private Sub Loadfile(f As String)

            Dim r As New StreamReader(f, Encoding.Default)
            Load(r)
        End Sub

        Private Sub Load(ByRef r As StreamReader)
            Dim line As String
            Dim header As String
            Try
                ' Skips every line before the first one that starts with '[', so text before any
                ' section is ignored; if no such line exists, no sections are added.
                Do
                    line = Trim(r.ReadLine)
                Loop Until (Left(line, 1) = "[" Or r.EndOfStream)
                If Left(line, 1) <> "[" Then Exit Try

                ' Each pass starts on a header line; the inner loop collects key lines until it
                ' reads the next header, which becomes the header of the following pass.
                Do
                    header = ReadHeader(line)
                    Dim sec As New Dictionary(Of String, String)
                    Do
                        line = Trim(r.ReadLine)
                        ' Drops lines without '=' and lines starting with ';'; when a key repeats
                        ' within one section, the first value is kept.
                        If line.Contains("=") Then
                            If Not Left(line, 1) = ";" Then
                                Dim key() As String = ReadKey(line)
                                If Not sec.ContainsKey(key(0)) Then
                                    sec.Add(key(0), key(1))
                                End If
                            End If
                        End If
                    Loop Until (Left(line, 1) = "[" Or r.EndOfStream)
                    If Not IsNothing(sec) Then
                        ' Merges a repeated section: [A] x=1, followed later by [A] x=2 y=3,
                        ' leaves x=1 and y=3.
                        If Not secs.ContainsKey(header) Then
                            secs.Add(header, sec)
                        Else
                            'we already have this section. Add keys not there (retain the first value found)
                            For Each kvp In sec
                                If Not secs(header).ContainsKey(kvp.Key) Then
                                    secs(header).Add(kvp.Key, kvp.Value)
                                End If
                            Next
                        End If
                    End If
                Loop Until r.EndOfStream
                ' If the stream ends right after a header, the outer loop stops before that header
                ' gets a pass, so it is added here as an empty section unless it already exists.
                If Left(line, 1) = "[" AndAlso Not secs.ContainsKey(ReadHeader(line)) Then
                    secs.Add(ReadHeader(line), New Dictionary(Of String, String))
                End If
                r.Close()
                ' Set to Nothing so the Finally block does not close the reader a second time; any
                ' exception while reading is swallowed, and the sections added before it remain.
                r = Nothing
            Catch
            Finally
                If r IsNot Nothing Then r.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Add or set a key-value pair
        ''' </summary>
        Public Sub SetKey(Section As String, Key As String, Value As String)
            ' Silently refuses names that contain '=': on reload a header line with '=' would also
            ' be read as a key line, and such a key would split at the wrong place.
            If Section.Contains("=") Or Key.Contains("=") Then Exit Sub
            ' Creates the section when it is missing, so SetKey is also the way to add a section.
            If secs.ContainsKey(Section) Then
                If secs(Section).ContainsKey(Key) Then
                    secs(Section)(Key) = Value
                Else
                    secs(Section).Add(Key, Value)
                End If
            Else
                Dim sec As New Dictionary(Of String, String)
                sec.Add(Key, Value)
                secs.Add(Section, sec)
            End If
        End Sub

        ''' <summary>
        ''' Query a value
        ''' </summary>
        Public ReadOnly Property GetKey(Section As String, Key As String) As String
            Get
                ' A missing section or key gives an empty string, the same as an empty value; use
                ' ContainsKey to tell the two apart.
                If secs.ContainsKey(Section) AndAlso secs(Section).ContainsKey(Key) Then Return secs(Section)(Key)
                Return ""
            End Get
        End Property
        ''' <summary>
        ''' Save the file
        ''' </summary>
        Public Sub Save()
            ' Writes to fn, which after construction from a string holds that string rather than a
            ' path.
            SaveAs(Filename)
        End Sub
        ''' <summary>
        ''' Save the file with a new name
        ''' </summary>
        Public Sub SaveAs(FName As String)
            ' False overwrites any existing file; each section is written as its header followed
            ' by key=value lines, and a section with no keys as a header alone, which Load reads
            ' back as an empty section.
            Dim w As New StreamWriter(FName, False, Encoding.Default)
            For Each sec In secs
                w.WriteLine("[" & sec.Key & "]")
                For Each k In sec.Value
                    w.WriteLine(k.Key & "=" & k.Value)
                Next
            Next
            w.Close()
            ' Updated only after the write finishes, so later Save calls go to the new name.
            fn = FName
            w = Nothing
        End Sub
        ''' <summary>
        ''' Remove a @key from the @section
        ''' </summary>
        Public Sub RemoveKey(section As String, key As String)
            ' The section stays even when its last key is removed.
            If secs.ContainsKey(section) AndAlso secs(section).ContainsKey(key) Then secs(section).Remove(key)
        End Sub
        ''' <summary>
        ''' Remove the @section from the ini file
        ''' </summary>
        Public Sub RemoveSection(section As String)
            If secs.ContainsKey(section) Then secs.Remove(section)
        End Sub
        ''' <summary>
        ''' Return all the lines with keys in @section as a list of keyvaluepairs
        ''' </summary>
        Public Function ToList(section As String) As List(Of KeyValuePair(Of String, String))
            If Not secs.ContainsKey(section) Then Return New List(Of KeyValuePair(Of String, String))
            ' Returns a new list of pairs, so changing the list does not change the ini data.
            Return secs(section).ToList
        End Function
        ''' <summary>
        ''' clear all data
        ''' </summary>
        Public Sub Clear()
            ' The filename is kept, so a Save after Clear writes a file with no sections.
            secs.Clear()
        End Sub
        ''' <summary>
        ''' Check if a key exists
        ''' </summary>
        Public Function ContainsKey(Section As String, Key As String) As Boolean
            If secs.ContainsKey(Section) AndAlso secs(Section).ContainsKey(Key) Then Return True
            Return False
        End Function
    End Class
End Namespace
