' Reads, classifies and writes DATANORM data files. GetDatanormFiles scans a folder for files
' changed after a cutoff. MitetorUnZipDatanorm unpacks or copies each one into a work subfolder
' and keeps only the files the constructor recognizes by base name and extension. Recognized files
' get a four-digit numeric suffix counting down from 9999, and IsUnZipped uses that suffix to skip
' them later. For output, Create starts a file with a header record, then AppendLine,
' AppendJumboLine and the text builders add semicolon-separated records in code page 1252, while
' SortFiles orders collected files by day and size.
Imports System.IO.Compression

Namespace GalvoTra
Class DatanormFile
    ''' <summary>
    ''' Current path; the CSV rename in the constructor and SetFileExt both change it, so
    ''' GetFilename must be read after those steps.
    ''' </summary>
    Private m_Filename As String = ""
    ''' <summary>
    ''' Classification set by the constructor: DATANORM, RABATTE, WARENGRUPPEN, DATPREIS, EAN2ANR or
    ''' unknown; it stays Nothing after the parameterless constructor.
    ''' </summary>
    Private m_FileType As String
    ''' <summary>
    ''' Last write time read once at construction, or today when the file is missing; SortFiles
    ''' compares only its day part.
    ''' </summary>
    Private m_FileDate As Date

    ''' <summary>
    ''' Chooses the title written into the header record by Create.
    ''' </summary>
    Enum DatanormType
        Stammdaten
        Datpreis
        Rabatte
        Jumbo
    End Enum


    Sub New()
        m_Filename = "unknown"
        m_FileDate = Today
    End Sub


    ''' <summary>
    ''' Classifies p_Filename by its base name and extension. Any non-empty p_FileExt skips the
    ''' classification and marks the file unknown, which also avoids the rename a CSV file would
    ''' trigger.
    ''' </summary>
    Sub New(p_Filename As String, Optional p_FileExt As String = "")
        m_Filename = p_Filename
        If IO.File.Exists(p_Filename) Then
            m_FileDate = IO.File.GetLastWriteTime(p_Filename)
        Else
            m_FileDate = Today
        End If

        If p_FileExt.Length > 0 Then
            m_FileType = "unknown"
            Return
        End If

        Dim l_Search As String
        Dim l_FileExt As String
        Dim l_Ext As Integer

        l_FileExt = ""
        l_Search = IO.Path.GetFileNameWithoutExtension(m_Filename).ToUpper
        l_FileExt = IO.Path.GetExtension(p_Filename)
        ' A file without extension gets a non-numeric placeholder, so the parse below yields -1
        ' and every branch ends in unknown.
        If l_FileExt.Length = 0 Then
            l_FileExt = "MITETOR"
        Else
            l_FileExt = Replace(IO.Path.GetExtension(p_Filename), ".", "").ToUpper
        End If
        ' Extensions that are not whole numbers become -1, which lies outside the 0 to 999 range
        ' accepted below.
        Try
            l_Ext = Convert.ToInt32(l_FileExt)
        Catch ex As Exception
            l_Ext = -1
        End Try


        ' Examples: DATANORM.001 gives DATANORM, DATANORM.RAB gives RABATTE, and DATPREIS.1000
        ' gives unknown because only extensions 0 to 999 count.
        Select Case l_Search
            Case "DATANORM"
                If l_Ext >= 0 And l_Ext < 1000 Then m_FileType = "DATANORM"
                Select Case l_FileExt
                    Case "RAB"
                        m_FileType = "RABATTE"
                    Case "WRG"
                        m_FileType = "WARENGRUPPEN"
                    Case Else
                        If Not (l_Ext >= 0 And l_Ext < 1000) Then m_FileType = "unknown"
                End Select

            Case "DATPREIS"
                If l_Ext >= 0 And l_Ext < 1000 Then m_FileType = "DATPREIS" Else m_FileType = "unknown"

            Case Else
                ' Any other base name is accepted only with a CSV extension.
                Select Case l_FileExt.ToUpper
                    Case "CSV"
                        m_FileType = "EAN2ANR"
                        Dim l_tmp As String
                        ' Removes hyphens from the base name inside the uppercased full path and
                        ' renames the file on disk, e.g. IN\EAN-LIST.csv becomes IN\EANLIST.CSV;
                        ' the new path replaces m_Filename.
                        l_tmp = Replace(m_Filename.ToUpper, l_Search, Replace(l_Search, "-", ""))
                        Rename(m_Filename, l_tmp)
                        m_Filename = l_tmp
                    Case Else
                        m_FileType = "unknown"
                End Select

        End Select

    End Sub


    ''' <summary>
    ''' Starts the output file: an existing file at m_Filename is removed, then one header line is
    ''' written, so every record appended afterwards follows it. The header begins with V and
    ''' today's date as ddMMyy; title and padding differ by p_DataType, and changing the spaces
    ''' shifts the text after the title.
    ''' </summary>
    Sub Create(p_DataType As DatanormType)
        Dim l_Header As String

        Select Case p_DataType
            Case DatanormType.Stammdaten
                l_Header = String.Format("V {0}Sample Trade Works - DATANORM               Stammdaten                                                             04EUR{1}", Format(Now, "ddMMyy"), vbNewLine)
            Case DatanormType.Datpreis
                l_Header = String.Format("V {0}Sample Trade Works - DATANORM               Datpreis                                                               04EUR{1}", Format(Now, "ddMMyy"), vbNewLine)
            Case DatanormType.Rabatte
                l_Header = String.Format("V {0}Sample Trade Works - DATANORM               Rabatte                                                                04EUR{1}", Format(Now, "ddMMyy"), vbNewLine)
            Case DatanormType.Jumbo
                l_Header = String.Format("V {0}Sample Trade Works - DATANORM               ArtikelSET                                                             04EUR{1}", Format(Now, "ddMMyy"), vbNewLine)
            Case Else
                l_Header = String.Format("V {0}Sample Trade Works - DATANORM                                                                                      04EUR{1}", Format(Now, "ddMMyy"), vbNewLine)
        End Select

        If FileExists(m_Filename, Date.MinValue) Then Kill(m_Filename)
        AppendLine(l_Header)

    End Sub

    ''' <summary>
    ''' Splits a text into two parts joined by a semicolon. The first part takes words while its
    ''' length plus the next word stays under 40, so it holds at most 40 characters with the joining
    ''' space, and the next word opens the second part. Once the second part would exceed 40, the
    ''' remaining words are dropped. Example: a 30-character first part takes a 9-character word (40
    ''' total) but passes a 10-character word on.
    ''' </summary>
    Function BuildShortText(ByVal p_Kurztext As String) As String
        Dim l_Arr() As String
        Dim l_Kurztext As String
        Dim l_Kurztext1 As String
        Dim l_Kurztext2 As String
        Dim l_Word As String

        l_Arr = Split(UmlauteNormalisieren(p_Kurztext), " ")
        l_Kurztext = ""
        l_Kurztext1 = ""
        l_Kurztext2 = ""

        For Each l_Word In l_Arr
            If l_Kurztext2.Length = 0 Then
                If l_Kurztext1.Length = 0 Then
                    ' The first word is taken whole even when it is longer than 40.
                    l_Kurztext1 = l_Word
                ElseIf l_Kurztext1.Length + l_Word.Length < 40 Then
                    l_Kurztext1 = l_Kurztext1 & " " & l_Word
                Else
                    l_Kurztext2 = l_Word
                End If
            Else
                If l_Kurztext2.Length + l_Word.Length > 40 Then
                    Return String.Format("{0};{1}", l_Kurztext1, l_Kurztext2)
                Else
                    l_Kurztext2 = l_Kurztext2 & " " & l_Word
                End If
            End If
        Next

        ' An empty result still contains the separator, so callers always get two fields.
        If l_Kurztext1.Length = 0 Then Return String.Format(";")
        Return String.Format("{0};{1}", l_Kurztext1, l_Kurztext2)
    End Function

    ''' <summary>
    ''' Builds T records for text number p_TextNo, each holding two numbered lines of up to 40
    ''' characters, as T;N;no;;1;;line1;2;;line2;. Records are separated by line breaks, with one
    ''' after the last. Example with three full lines A, B, C: the loop emits T;N;7;;1;;A;2;;B; and
    ''' the tail code adds T;N;7;;3;;C;;;; for the leftover line.
    ''' </summary>
    Function BuildLongText(ByVal p_TextNo As String, p_Longtext As String) As String
        Dim l_Line As String
        Dim l_SubLine As String
        Dim l_LongText As String
        Dim l_Nr As Integer
        Dim l_Arr() As String
        Dim l_Word As String

        l_Line = ""
        l_Nr = 1

        l_Arr = Split(p_Longtext, " ")
        If l_Arr.GetUpperBound(0) = 0 Then
            Return String.Format("T;N;{0};;{1};;{2};;;;{3}", p_TextNo, l_Nr, p_Longtext, vbNewLine)
        End If
        l_SubLine = ""
        l_LongText = ""

        For Each l_Word In l_Arr
            If l_LongText.Length = 0 Then
                l_LongText = l_Word
            ElseIf l_LongText.Length + l_Word.Length < 40 Then
                l_LongText = l_LongText & " " & l_Word
            Else
                ' Odd line numbers open a new record, and even ones complete it and move it into
                ' l_Line, so l_SubLine is non-empty only while a record waits for its second line.
                If l_Nr Mod 2 = 1 Then l_SubLine = String.Format("T;N;{0};;{1};;{2};", p_TextNo, l_Nr, l_LongText)
                If l_Nr Mod 2 = 0 Then l_SubLine = String.Format("{0}{1};;{2};", l_SubLine, l_Nr, l_LongText)
                If l_Nr Mod 2 = 0 Then
                    If l_Line.Length = 0 Then
                        l_Line = l_SubLine
                    Else
                        l_Line = String.Format("{0}{1}{2}", l_Line, vbNewLine, l_SubLine)
                    End If
                    l_SubLine = ""
                End If
                l_Nr = l_Nr + 1
                l_LongText = l_Word
            End If
        Next
        ' After the loop l_LongText holds the last unwritten line: it fills the second slot of a
        ' pending record or starts a new record whose second slot stays empty.
        If l_SubLine.Length > 0 Then
            If l_LongText.Length > 0 Then
                l_SubLine = String.Format("{0}{1};;{2};", l_SubLine, l_Nr, l_LongText)
            Else
                ' Reached when the final word is empty, as after a trailing space, and arrived
                ' while the line was full; the record closes with an empty second slot.
                l_SubLine = String.Format("{0};;;", l_SubLine)
            End If
        ElseIf l_LongText.Length > 0 Then
            l_SubLine = String.Format("T;N;{0};;{1};;{2};;;;", p_TextNo, l_Nr, l_LongText)
        End If
        ' Either branch leaves the last record in l_SubLine; no line break goes before the first.
        If l_SubLine.Length > 0 Then l_Line = If(l_Line.Length = 0, l_SubLine, String.Format("{0}{1}{2}", l_Line, vbNewLine, l_SubLine))

        Return l_Line & vbNewLine
    End Function

    ''' <summary>
    ''' Appends the text exactly as given, creating the file if needed and encoding it in code page
    ''' 1252; callers supply their own line break.
    ''' </summary>
    Sub AppendLine(p_DatanormSatz As String)
        Call My.Computer.FileSystem.WriteAllText(m_Filename, p_DatanormSatz, True, System.Text.Encoding.GetEncoding(1252))
    End Sub

    ''' <summary>
    ''' Writes one set record: J;N;set number;running number;L;set number;text;1;article
    ''' number;amount. The running number lands in field 3, the field GetJumboNdx reads back.
    ''' </summary>
    Sub AppendJumboLine(ByVal p_JumboNr As String, ByVal p_JumboText As String, ByVal p_ArtikelNr As String, ByVal p_Amount As Double, ByVal p_LfdNr As Integer)
        Dim l_Amount As String
        Dim l_ArtikelNr As String
        Dim l_File() As String
        Dim l_FileLine As String = ""

        ' Quantity in thousandths, without decimals, grouping or parentheses: an amount converted
        ' to 2.5 is written as 2500.
        l_Amount = FormatNumber(StringToDouble(p_Amount) * 1000, 0, TriState.False, TriState.False, TriState.False)
        ' Removes every --> marker together with its trailing space.
        l_ArtikelNr = Replace(p_ArtikelNr, "--> ", "")
        l_FileLine = "J;N;{0};{1};L;{0};{3};1;{4};{5}{6}"
        l_FileLine = String.Format(l_FileLine, p_JumboNr, p_LfdNr, p_JumboNr, p_JumboText, l_ArtikelNr, l_Amount, vbNewLine)
        AppendLine(l_FileLine)
    End Sub

    ''' <summary>
    ''' Returns the highest running number (field 3) among the records after the header line, or 0
    ''' when there are none. Each such line needs at least four fields and a numeric field 3,
    ''' otherwise indexing or conversion throws.
    ''' </summary>
    Function GetJumboNdx() As Integer
        Dim l_Arr() As String
        Dim l_Ndx As Integer
        Dim l_ArtNdx As Integer = 0
        Dim l_Line As String
        If IO.File.Exists(m_Filename) Then
            Using StreamReader As New System.IO.StreamReader(m_Filename)
                ' The first read skips the header written by Create.
                l_Line = StreamReader.ReadLine()
                l_Line = StreamReader.ReadLine()
                While Not l_Line Is Nothing
                    l_Arr = Split(l_Line, ";")
                    l_Ndx = Convert.ToInt64(l_Arr(3))
                    If l_Ndx > l_ArtNdx Then l_ArtNdx = l_Ndx
                    l_Line = StreamReader.ReadLine()
                End While
                StreamReader.Close()
            End Using
            Return l_ArtNdx
        End If

    End Function

    ''' <summary>
    ''' Scans the records after the header for one whose field p_Ndx equals p_CompareValue exactly
    ''' and stops at the first match; the Using block closes the reader even on that early return. A
    ''' line with too few fields throws, and a missing file gives False.
    ''' </summary>
    Function JumboValueExists(p_Ndx As Integer, p_CompareValue As String) As Boolean
        Dim l_Arr() As String
        Dim l_Line As String
        If IO.File.Exists(m_Filename) Then
            Using StreamReader As New System.IO.StreamReader(m_Filename)
                l_Line = StreamReader.ReadLine()
                l_Line = StreamReader.ReadLine()
                While Not l_Line Is Nothing
                    l_Arr = Split(l_Line, ";")
                    If l_Arr(p_Ndx) = p_CompareValue Then Return True
                    l_Line = StreamReader.ReadLine()
                End While
                StreamReader.Close()
            End Using
        End If

        Return False

    End Function

    Function GetFilename() As String
        Return m_Filename
    End Function

    ''' <summary>
    ''' Copies the file under its own name into p_Directory, creating the folder first, and returns
    ''' the copy's path; this instance keeps pointing at the original.
    ''' </summary>
    Private Function CopyTo(p_Directory) As String
        Dim l_NewFilename As String

        If FolderExists(p_Directory) = False Then Call IO.Directory.CreateDirectory(p_Directory)

        l_NewFilename = p_Directory & "\" & IO.Path.GetFileName(m_Filename)
        FileCopy(m_Filename, l_NewFilename)
        Return l_NewFilename
    End Function

    ''' <summary>
    ''' Appends a dot and p_Ext to the full name rather than replacing the extension, so
    ''' DATANORM.001 with 9999 becomes DATANORM.001.9999 on disk and in m_Filename. File.Move throws
    ''' when that name already exists.
    ''' </summary>
    Sub SetFileExt(p_Ext As String)
        Dim l_FileExt As String
        Dim l_NewFilename As String

        l_FileExt = IO.Path.GetExtension(m_Filename)
        l_NewFilename = m_Filename & "." & p_Ext

        If m_Filename.ToUpper <> l_NewFilename.ToUpper Then
            System.IO.File.Move(m_Filename, l_NewFilename)
            m_Filename = l_NewFilename
        End If
    End Sub

    Function GetDate() As Date
        Return m_FileDate
    End Function

    Function GetFileType() As String
        Return m_FileType
    End Function

    ''' <summary>
    ''' Overrides the classification made by the constructor.
    ''' </summary>
    Sub SetFileTyp(p_FileType As String)
        m_FileType = p_FileType
    End Sub


    ''' <summary>
    ''' Comparison for sorting collected files: an earlier last-write day comes first, and within
    ''' the same day the larger file comes first. Both files must still exist, because their sizes
    ''' are read from disk here.
    ''' </summary>
    Shared Function SortFiles(ByVal p_File As DatanormFile, ByVal p_FileComparedTo As DatanormFile) As Integer
        Dim l_FileDate As Date
        Dim l_FileComparedToDate As Date
        Dim l_ComparedToNo As Integer
        Dim l_ComparedToName As Integer
        Dim l_ComparedToSize As Integer
        Dim l_Filename As String
        Dim l_FilenameComparedTo As String
        Dim l_ComparedToFileSize As Long
        Dim l_FileSize As Long
        Dim l_ReturnCode As Integer = 0

        l_FileDate = p_File.m_FileDate.Date
        l_FileComparedToDate = p_FileComparedTo.m_FileDate.Date

        Dim l_FIleInfo As New System.IO.FileInfo(p_File.m_Filename)
        l_FileSize = l_FIleInfo.Length
        Dim l_FileComparedToInfo As New System.IO.FileInfo(p_FileComparedTo.m_Filename)
        l_ComparedToFileSize = l_FileComparedToInfo.Length
        l_Filename = System.IO.Path.GetFileName(p_File.m_Filename).ToUpper
        ' Strips every extension in turn, so DATANORM.001.9999 reduces to DATANORM.
        While System.IO.Path.GetExtension(l_Filename).Length > 0
            l_Filename = System.IO.Path.GetFileNameWithoutExtension(l_Filename).ToUpper
        End While

        l_FilenameComparedTo = System.IO.Path.GetFileName(p_FileComparedTo.m_Filename).ToUpper
        While System.IO.Path.GetExtension(l_FilenameComparedTo).Length > 0
            l_FilenameComparedTo = System.IO.Path.GetFileNameWithoutExtension(l_FilenameComparedTo).ToUpper
        End While

        l_ComparedToNo = l_FileDate.CompareTo(l_FileComparedToDate)
        l_ComparedToName = l_Filename.CompareTo(l_FilenameComparedTo)
        ' Negated so larger sizes sort first: 500 against 800 bytes gives -1, turned into 1,
        ' placing the 500-byte file after.
        l_ComparedToSize = l_FileSize.CompareTo(l_ComparedToFileSize) * -1

        If l_ComparedToNo = 0 Then
            If l_ComparedToName = 0 Then
                l_ReturnCode = l_ComparedToSize
            Else
                l_ReturnCode = l_ComparedToName
            End If
            l_ReturnCode = l_ComparedToSize
        Else
            l_ReturnCode = l_ComparedToNo
        End If
        Return l_ReturnCode
    End Function

    ''' <summary>
    ''' Empties the work subfolder of p_Path, unpacks or copies into it every top-level file of
    ''' p_Path changed after p_LastLeiLaUpdate, and keeps the recognized results whose own
    ''' last-write time is also later than that cutoff.
    ''' </summary>
    Function GetDatanormFiles(ByVal p_Path As String, ByVal p_LastLeiLaUpdate As Date) As List(Of DatanormFile)
        Dim l_Path As String
        Dim l_Filename As String
        Dim l_File As String
        Dim l_Files() As String
        Dim l_DatFilesList As New List(Of DatanormFile)
        Dim l_TmpDatFileList As List(Of DatanormFile)

        Call LogMessage("Function: GetDatanormFiles(" & p_Path & ", " & p_LastLeiLaUpdate & ")", "")

        l_Path = p_Path & "\LeiLa-UnZip"
        ' Emptying the folder first keeps files from earlier runs out of the folder scan in
        ' MitetorUnZipDatanorm and frees their names for extraction; only files are deleted, not
        ' subfolders.
        If IO.Directory.Exists(l_Path) Then
            For Each l_File In IO.Directory.GetFiles(l_Path)
                IO.File.Delete(l_File)
            Next
        End If


        Try
            Call LogMessage("Function: GetDatanormFiles(): Ermittle Dateien in " & p_Path, "")
            ' GetFiles is not recursive, so the work subfolder's files are not picked up here.
            l_Files = IO.Directory.GetFiles(p_Path, "*.*")
            For Each l_Filename In l_Files
                If IO.File.GetLastWriteTime(l_Filename) > p_LastLeiLaUpdate Then
                    l_TmpDatFileList = New List(Of DatanormFile)
                    Try
                        Call LogMessage("Function GetDatanormFiles: Entpacke Archiv " & l_Filename & " nach " & l_Path, "")
                        l_TmpDatFileList = MitetorUnZipDatanorm(l_Filename, l_Path)
                        Call LogMessage("Function GetDatanormFiles: Anzahl Dateien im Archiv " & l_TmpDatFileList.Count, "")
                    Catch ex As Exception
                        Call LogMessage("Error: GetDatanormFiles():" & ex.Message & vbCrLf & If(ex.InnerException Is Nothing, "", ex.InnerException.Message) & vbCrLf & ex.Source & vbCrLf & ex.StackTrace & vbCrLf & ex.TargetSite.Name, "")
                        ' The rethrow reaches the outer Catch, which shows a message box and
                        ' returns the files gathered so far; the remaining archives are skipped.
                        Throw

                    End Try


                    For Each l_DatanormFile As DatanormFile In l_TmpDatFileList
                        ' Extracted files carry the timestamps stored in the archive, so a new
                        ' archive may contribute only some of its files.
                        If IO.File.GetLastWriteTime(l_DatanormFile.GetFilename) > p_LastLeiLaUpdate Then
                            Call LogMessage("Function GetDatanormFiles: Adding " & l_DatanormFile.m_Filename, "")
                            l_DatFilesList.Add(l_DatanormFile)
                        End If
                    Next

                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message & "; " & If(ex.InnerException Is Nothing, "", ex.InnerException.Message))
        End Try

        Return l_DatFilesList

    End Function


    ''' <summary>
    ''' Unpacks a ZIP or EXE into p_DestDirectory, or copies any other file there, then classifies
    ''' each file that lacks a numeric suffix of 1000 or more. Recognized files are renamed with the
    ''' next suffix and returned; unrecognized ones are deleted from the folder.
    ''' </summary>
    Private Function MitetorUnZipDatanorm(p_Filename As String, p_DestDirectory As String) As List(Of DatanormFile)
        ' Static, so numbering continues across calls on the same instance as 9999, 9998 and so
        ' on; the reset at 1000 keeps every suffix at four digits, which IsUnZipped recognizes.
        Static l_ExtNo As Integer = 9999
        Dim l_ExtDat As String
        Dim l_Files() As String
        Dim l_Ext As String
        Dim l_File As String
        Dim l_DatFilesList As New List(Of DatanormFile)
        Dim l_DatanormFile As DatanormFile

        Dim l_NewDatanormFile As DatanormFile


        Call LogMessage("Function MitetorUnZipDatanorm: Unzip " & p_Filename & " to " & p_DestDirectory, "")
        If l_ExtNo = 1000 Then l_ExtNo = 9999
        l_Ext = IO.Path.GetExtension(p_Filename).ToUpper
        Select Case l_Ext
            Case ".EXE", ".ZIP"
                Try
                    ' A failed extraction is only logged; the folder scan below still runs.
                    ZipFile.ExtractToDirectory(p_Filename, p_DestDirectory)
                Catch ex As Exception
                    Call LogMessage("Function MitetorUnZipDatanorm: Zip-File " & p_Filename & " konnte nicht entpackt werden: " & ex.Message, "")
                End Try

                ' The whole folder is scanned, so files from earlier archives, already carrying a
                ' suffix, are skipped by IsUnZipped.
                l_Files = IO.Directory.GetFiles(p_DestDirectory, "*.*")
                For Each l_File In l_Files
                    If IsUnZipped(l_File) = False Then
                        l_DatanormFile = New DatanormFile(l_File)
                        If l_DatanormFile.m_FileType.ToUpper <> "UNKNOWN" Then
                            l_ExtDat = Format(l_ExtNo, "00#")
                            l_DatanormFile.SetFileExt(l_ExtDat)
                            l_ExtNo = l_ExtNo - 1

                            l_DatFilesList.Add(l_DatanormFile)
                        Else
                            System.IO.File.Delete(l_File)
                        End If
                    End If
                Next
            Case Else
                ' The unknown argument skips classification, so the source file is neither renamed
                ' nor deleted; only the copy is classified afterwards.
                l_NewDatanormFile = New DatanormFile(p_Filename, "unknown")
                p_Filename = l_NewDatanormFile.CopyTo(p_DestDirectory)
                If IsUnZipped(p_Filename) = False Then
                    Dim l_NewDat As DatanormFile
                    l_NewDat = New DatanormFile(p_Filename)
                    If l_NewDat.m_FileType.ToUpper <> "UNKNOWN" Then
                        l_ExtDat = Format(l_ExtNo, "00#")
                        l_NewDat.SetFileExt(l_ExtDat)
                        l_ExtNo = l_ExtNo - 1
                        l_DatFilesList.Add(l_NewDat)
                    Else
                        System.IO.File.Delete(p_Filename)
                    End If

                End If
        End Select

        Return l_DatFilesList
    End Function


    ''' <summary>
    ''' True only for a numeric extension of 1000 or more, which marks a file already renumbered by
    ''' MitetorUnZipDatanorm. DATANORM.001 gives False.
    ''' </summary>
    Function IsUnZipped(p_Filename As String) As Boolean
        Dim l_Ext As Integer
        Dim l_FileExt As String = Replace(IO.Path.GetExtension(p_Filename), ".", "").ToUpper

        Try
            l_Ext = Convert.ToInt32(l_FileExt)
        Catch ex As Exception
            l_Ext = -1
        End Try
        If l_Ext >= 1000 Then
            Return True
        End If
        Return False
    End Function

End Class
End Namespace
