Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports CommonFilesUtil.Utility
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions
Imports System.Windows.forms.DataVisualization.Charting
Imports TenTec.Windows.iGridLib
Partial Public Module modUtilities
    Public Function FileName_HasInvalidChars(ByVal file As String) As Boolean
        ' GetInvalidFileNameChars includes the path separators, so a full path always counts as
        ' invalid here.
        Dim arrInvalidChars() As Char = System.IO.Path.GetInvalidFileNameChars()
        For Each c As Char In arrInvalidChars
            If file.Contains(c.ToString) Then Return True
        Next
        Return False
    End Function

    Public Function FileName_RemoveInvalidChars(ByVal file As String) As String
        Dim arrInvalidChars() As Char = System.IO.Path.GetInvalidFileNameChars()
        Dim str As StringBuilder = New StringBuilder
        For Each x As Char In file
            If Not arrInvalidChars.Contains(x) Then
                str.Append(x)
            End If
        Next
        Return str.ToString
    End Function

    Public Function FolderName_HasInvalidChars(ByVal file As String) As Boolean
        ' GetInvalidPathChars does not include the separators, so whole paths can be checked here.
        Dim arrInvalidChars() As Char = System.IO.Path.GetInvalidPathChars()
        For Each c As Char In arrInvalidChars
            If file.Contains(c.ToString) Then Return True
        Next
        Return False
    End Function

    Public Function FolderName_RemoveInvalidChars(ByVal file As String) As String
        Dim arrInvalidChars() As Char = System.IO.Path.GetInvalidPathChars()
        Dim str As StringBuilder = New StringBuilder
        For Each x As Char In file
            If Not arrInvalidChars.Contains(x) Then
                str.Append(x)
            End If
        Next
        Return str.ToString
    End Function

    ' If the named subdirectory of the rootdir exists, returns it full path, otherwise creates it and returns it full path
    ' If the root directory doesn't exist, returns ""; if the subdirectory couldn't be created, returns the root directory
    Public Function GetOrCreateDir(ByVal rootDir As String, ByVal dirName As String) As String
        If Not Directory.Exists(rootDir) Then Return ""

        If Not Directory.Exists(rootDir & "\" & dirName) Then
            Try
                Directory.CreateDirectory(rootDir & "\" & dirName)
            Catch ex As Exception
            End Try
        End If

        If Directory.Exists(rootDir & "\" & dirName) Then
            Return rootDir & "\" & dirName
        Else
            Return rootDir
        End If
    End Function

    Public Function CountPicturesInFolder(ByVal path As String) As Integer
        Dim listFilenames() As String
        Dim listDirectory() As String
        Dim num_pictures As Integer
        Dim num_pictures_in_subfolders As Integer

        ' Because GetFiles treats a three-letter extension pattern this way, *.jpg also matches
        ' extensions that begin with jpg, such as .jpeg, in any case.
        listFilenames = Directory.GetFiles(path, "*.jpg")
        If IsNothing(listFilenames) Then
            num_pictures = 0
        Else
            num_pictures = UBound(listFilenames) + 1
        End If

        ' Subfolders are searched recursively with no Try, so an unreadable folder throws to the
        ' caller.
        listDirectory = Directory.GetDirectories(path)
        If IsNothing(listDirectory) Then
            num_pictures_in_subfolders = 0
        Else
            For indice = 0 To UBound(listDirectory)
                ' Si le répertoire recensé est différent de Reports/ alors il est compté , il peut contenir des photos. Normalement les Reports ne contiennent aucune photos
                If System.IO.Path.GetFileName(listDirectory(indice)) <> "Reports" Then
                    num_pictures_in_subfolders += CountPicturesInFolder(listDirectory(indice))
                End If
            Next
        End If

        Return num_pictures + num_pictures_in_subfolders
    End Function

    Public Function GetConfigNumFromEventFileName(ByVal filename As String) As Integer
        Try
            ' Drops the last four characters and takes the third underscore-separated field, so
            ' ev_A_12.xml gives 12. Fewer than three fields, a non-numeric field or a name under
            ' four characters gives -1.
            Dim name = Mid(filename, 1, filename.Length - 4)
            Dim str() As String = Split(name, "_")
            Return CInt(str(2))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function CountLinesInFile(ByVal file_name As String, ByRef err As String) As Integer
        ' Counts the number of line in the file.
        ' Parameters:
        '   file_name		path to the file
        ' Returned value:
        '   -1 if an error was encountered (check err)
        err = ""
        Try
            If Not File.Exists(file_name) Then Throw New Exception("File not found")
            ' ReadLines streams the file. A last line without a newline still counts, and an empty
            ' file gives 0.
            Return File.ReadLines(file_name).Count
        Catch ex As Exception
            err = ex.Message
            Return -1
        End Try
    End Function
    Public Function CountCharacterInFile(ByVal file_name As String, ByVal c As Char, ByRef err As String) As Integer
        Return CountCharacterInFile(file_name, c, -1, err)
    End Function

    Public Function CountCharacterInFile(ByVal file_name As String, ByVal c As Char, ByVal MaxNumLines As Integer, ByRef err As String) As Integer
        ' Counts the number of c in the file.
        ' Parameters:
        '   file_name		path to the file. Works for Unicode and ASCII files
        '   c               char to recognize
        '   MaxNumLines     If Positive, will stop after the indicated number of lines
        ' Returned value:
        '   -1 if an error was encountered (check err)
        err = ""
        Try
            If Not File.Exists(file_name) Then Throw New Exception("File not found")
            ' StreamReader detects a Unicode byte order mark and otherwise reads UTF-8.
            Dim myStream As StreamReader = New StreamReader(file_name)

            ' The upper bound is 32767, so the buffer holds 32768 characters.
            Dim Buffer(32767) As Char
            Dim Num_c As Integer = 0
            Dim Num_Lines As Integer = 0
            Dim Num_Lines_CRLF As Integer = 0
            Dim Num_Read As Integer

            Num_Read = myStream.Read(Buffer, 0, Buffer.Length)
            Do While Num_Read > 0
                Dim Chunk As String = New String(Buffer, 0, Num_Read)
                Num_c += CountCharInString(Chunk, c)
                If MaxNumLines > 0 Then
                    ' Lines are counted both as lone CR and as CRLF pairs, and reaching the limit
                    ' in either count stops the read.
                    Num_Lines += CountCharInString(Chunk, vbCr)
                    Num_Lines_CRLF += CountCharInString(Chunk, vbCrLf)
                    ' The line limit is tested only after each whole chunk of 32768 characters, so
                    ' the count can include characters past line MaxNumLines. A zero or negative
                    ' MaxNumLines reads the whole file.
                    If (Num_Lines >= MaxNumLines) Or (Num_Lines_CRLF >= MaxNumLines) Then Exit Do
                End If
                Num_Read = myStream.Read(Buffer, 0, Buffer.Length)
            Loop
            myStream.Close()
            myStream.Dispose()
            Return Num_c
        Catch ex As Exception
            err = ex.Message
            Return -1
        End Try
    End Function

    Public Function CountCharInString(ByVal text As String, ByVal c As String) As Integer
        ' Returns the number of char in text
        If IsNothing(text) Then Return 0
        If text = "" Then Return 0

        ' c is matched as literal text, not as a regular expression pattern. The two-character
        ' text \t stands for a tab. A real tab character such as vbTab matches itself.
        c = Regex.Escape(c.Replace("\t", vbTab))
        Dim rx As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(c)
        Return rx.Matches(text).Count
    End Function

    Public Function AutodetectFieldAndDecimalDelimiterFromFile(ByVal FileName As String, ByRef FieldDelimiter As String, ByRef DecimalDelimiter As String, ByVal MaxNumLines As Integer, ByRef err As String) As Boolean
        Try
            err = ""
            FieldDelimiter = ""
            DecimalDelimiter = ""

            ' Sometimes, , is used as the decimal separator
            Dim Num_Commas As Integer = CountCharacterInFile(FileName, ",", MaxNumLines, err)
            Dim Num_Tabs As Integer = CountCharacterInFile(FileName, vbTab, MaxNumLines, err)
            Dim Num_SemiColumns As Integer = CountCharacterInFile(FileName, ";", MaxNumLines, err)
            Dim Num_Points As Integer = CountCharacterInFile(FileName, ".", MaxNumLines, err)
            If Num_Commas < 0 Or Num_Tabs < 0 Or Num_SemiColumns < 0 Or Num_Points < 0 Then
                Throw New Exception(If(err = "", "Unable to read file", err))
            End If

            ' A failed count is -1, and err keeps only the message of the last call. A failed
            ' count makes the function return False. Tab wins when it beats
            ' semicolons and also beats either commas or points. Example: 10 tabs, 2 semicolons,
            ' 30 commas and 5 points give a tab field delimiter and a comma decimal delimiter,
            ' because 30 > 5. Ties fall through to comma and point.
            If Num_Tabs > Num_SemiColumns And (Num_Tabs > Num_Commas Or Num_Tabs > Num_Points) Then
                FieldDelimiter = vbTab
                DecimalDelimiter = IIf(Num_Commas > Num_Points, ",", ".")
            ElseIf Num_SemiColumns > Num_Tabs And (Num_SemiColumns > Num_Commas Or Num_SemiColumns > Num_Points) Then
                FieldDelimiter = ";"
                DecimalDelimiter = IIf(Num_Commas > Num_Points, ",", ".")
            Else
                FieldDelimiter = ","
                DecimalDelimiter = "."
            End If

            Return True
        Catch ex As Exception
            FieldDelimiter = ""
            DecimalDelimiter = ""
            err = ex.Message
            Return False
        End Try
    End Function
    Private Sub AutodetectFieldAndDecimalDelimiter(ByVal text As String, ByRef FieldDelimiter As String, ByRef DecimalDelimiter As String, ByRef err As String)
        Try
            err = ""
            Dim Num_Commas As Integer = CountCharInString(text, ",")
            Dim Num_Tabs As Integer = CountCharInString(text, vbTab)
            Dim Num_SemiColumns As Integer = CountCharInString(text, ";")
            Dim Num_Points As Integer = CountCharInString(text, ".")

            ' These are the same rules as the file version, applied to text already in memory.
            If Num_Tabs > Num_SemiColumns And (Num_Tabs > Num_Commas Or Num_Tabs > Num_Points) Then
                FieldDelimiter = vbTab
                DecimalDelimiter = IIf(Num_Commas > Num_Points, ",", ".")
            ElseIf Num_SemiColumns > Num_Tabs And (Num_SemiColumns > Num_Commas Or Num_SemiColumns > Num_Points) Then
                FieldDelimiter = ";"
                DecimalDelimiter = IIf(Num_Commas > Num_Points, ",", ".")
            Else
                FieldDelimiter = ","
                DecimalDelimiter = "."
            End If
        Catch ex As Exception
            FieldDelimiter = ""
            DecimalDelimiter = ""
            err = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' No return type is declared, so the True or False comes back as Object.
    ''' </summary>
    Public Function CleanUpFirstCharXMLFile(ByVal XMLFilePath As String, ByRef err As String)
        ' Sometimes XML files have invalid first characters that crashes the XMLDocument.load
        ' Seek the "<" and keeps everything from there
        ' Returns True or False
        err = ""
        Try

            Dim str As String
            str = My.Computer.FileSystem.ReadAllText(XMLFilePath)
            ' An empty file is left as is and reported as success. Otherwise everything before the
            ' first < is removed and the file is rewritten in place.
            If IsNothing(str) Or str = "" Then Return True
            Do While Mid(str, 1, 1) <> "<"
                str = Mid(str, 2)
                If IsNothing(str) Or str = "" Then Throw New Exception("Corrupted file. No Xml Data")
            Loop

            My.Computer.FileSystem.WriteAllText(XMLFilePath, str, False)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public Function ShortFilePath(ByVal path As String, ByVal MaxLength As Integer) As String
        ' If path length is shorter than MaxLength, returns it
        ' Otherwise keeps as much of the path as possible, starting from the end to have max length less than MaxLength,
        'Such as C:\...\DirectoryX\FileName.txt

        Dim s() As String
        If path.Length <= MaxLength Then Return path
        If Not path.Contains("\") Then Return path

        s = Split(path, "\")
        Dim idx As Integer = 1
        Dim CumulLen As Integer = 0
        ' Whole segments are dropped from the front. The first segment is always kept and the last
        ' is never dropped. Only segment lengths are summed, not separators or the added \..., so
        ' the result can still exceed MaxLength. Example: C:\aa\bbb\cc\f.txt with MaxLength 12
        ' gives C:\...\f.txt.
        Do While (path.Length - CumulLen) > MaxLength And idx < UBound(s, 1)
            CumulLen += s(idx).Length
            idx += 1
        Loop
        Dim str As String = s(0) & "\..."
        For i = idx To UBound(s, 1)
            str = str & "\" & s(i)
        Next

        Return str
    End Function

    Public Function GetRelativeFilePath(ByVal FilePath As String, ByVal RelativeToDir As String) As String
        ' Computes a file path relative to the reference directory RelativeToDir
        Try
            If FilePath = "" Then Return ""
            ' Only existing files are converted. Anything else, or a missing reference directory,
            ' is returned as given.
            If Not File.Exists(FilePath) Then Return FilePath
            If RelativeToDir = "" OrElse Not Directory.Exists(RelativeToDir) Then Return FilePath

            Dim Dir As String = Path.GetDirectoryName(FilePath)
            Dim FileName As String = Path.GetFileName(FilePath)
            Dim relDir As String = GetRelativeDirectoryPath(Dir, RelativeToDir)

            ' The relative form is used only when it contains ..\ or is empty. An empty result
            ' means the same directory and gives \FileName. Any other result, such as a single ..
            ' or a subfolder path, returns the absolute FilePath.
            If relDir.Contains("..\") Or relDir = "" Then
                Return relDir & "\" & FileName
            End If

        Catch ex As Exception
        End Try
        Return FilePath
    End Function

    Public Function GetRelativeDirectoryPath(ByVal DirPath As String, ByVal RelativeToDir As String) As String
        ' Computes a directory path relative to the reference directory RelativeToDir
        Try
            ' Both paths must start with the same drive letter and colon. UNC and relative paths
            ' come back unchanged.
            If DirPath.Length <= 2 Or RelativeToDir.Length <= 2 Then Return DirPath
            If Not Mid(DirPath, 2, 1) = ":" Or Not Mid(RelativeToDir, 2, 1) = ":" Then Return DirPath
            If Not Mid(DirPath, 1, 2).ToUpper = Mid(RelativeToDir, 1, 2).ToUpper Then Return DirPath

            DirPath = RemoveFirstLastSpecialCharacter(DirPath, "\")
            RelativeToDir = RemoveFirstLastSpecialCharacter(RelativeToDir, "\")
            If DirPath.ToUpper = RelativeToDir.ToUpper Then Return ""
            Dim str() As String = Split(DirPath, "\")
            Dim str2() As String = Split(RelativeToDir, "\")

            Dim idx As Integer = 0
            Dim strRes As String = ""
            ' Segments are compared case-insensitively. Example: C:\a\b\c relative to C:\a\d gives
            ' ..\b\c. C:\a\b relative to C:\a gives \b. C:\a relative to C:\a\b\c gives ..\..
            While str(idx).ToUpper = str2(idx).ToUpper
                If idx = UBound(str) Then
                    For i = idx + 1 To UBound(str2)
                        strRes = strRes & IIf(strRes = "", "..", "\..")
                    Next
                    Return strRes
                End If
                If idx = UBound(str2) Then
                    strRes = ""
                    For i = idx + 1 To UBound(str)
                        strRes = strRes & "\" & str(i)
                    Next
                    Return strRes
                End If
                idx += 1
            End While
            If idx = 0 Then Return DirPath

            idx -= 1
            For i = idx + 1 To UBound(str2)
                strRes = strRes & IIf(strRes = "", "..", "\..")
            Next
            For i = idx + 1 To UBound(str)
                strRes = strRes & "\" & str(i)
            Next
            Return strRes
        Catch ex As Exception
        End Try
        Return DirPath

    End Function

    Public Function GetAbsoluteFilePath(ByVal RelativeFilePath As String, ByVal RelativeToDir As String) As String
        ' Computes a file path from the relative path to RelativeToDir
        Try
            ' A path with a drive letter, a UNC path and one without a backslash (an absolute path
            ' under Mono) are not relative: they come back as given.
            If Mid(RelativeFilePath, 2, 1) = ":" OrElse RelativeFilePath.StartsWith("\\") OrElse Not RelativeFilePath.Contains("\") Then Return RelativeFilePath

            ' Separates file name from path, and last folder
            Dim FileName As String = Split(RelativeFilePath, "\")(UBound(Split(RelativeFilePath, "\")))
            Dim RelDirName As String = Mid(RelativeFilePath, 1, RelativeFilePath.Length - FileName.Length - 1)
            Return GetAbsoluteDirectoryPath(RelDirName, RelativeToDir) & "\" & FileName
        Catch ex As Exception
        End Try
        Return RelativeFilePath

    End Function

    Public Function GetAbsoluteDirectoryPath(ByVal RelativeDirPath As String, ByVal RelativeToDir As String) As String
        ' Computes a path from the relative path to RelativeToDir

        Dim strRes As String

        RelativeToDir = RemoveFirstLastSpecialCharacter(RelativeToDir, "\")
        RelativeDirPath = RemoveFirstLastSpecialCharacter(RelativeDirPath, "\..")

        ' A path already starting with a drive letter is treated as absolute.
        If Mid(RelativeDirPath, 2, 1) = ":" Then
            Return RelativeDirPath.Replace("\..", "\")
        ElseIf RelativeDirPath = "" Or RelativeDirPath = "." Then
            Return RelativeToDir
        End If

        Dim str() As String = Split(RelativeToDir, "\")
        Dim str2() As String = Split(RelativeDirPath, "\")
        Dim str3() As String = Split(RelativeToDir, "\")
        Dim idx As Integer = UBound(str)

        ' Leaves room for one more segment per piece of RelativeDirPath, since each piece adds at
        ' most one.
        ReDim Preserve str(UBound(str) + str2.Length)

        For i = 0 To UBound(str2)
            If str2(i) = ".." Then
                ' Remonter d'un cran
                idx = idx - 1
            ElseIf str2(i) = "." Then
            Else
                idx = idx + 1
                str(idx) = str2(i)
            End If

            ' Climbing above the first segment of RelativeToDir stops there and returns it with a
            ' trailing backslash, such as C:\.
            If idx < 0 Then Return str3(0) & "\"
        Next

        ReDim Preserve str(idx)

        strRes = ""
        For i = 0 To idx
            strRes = strRes & IIf(strRes = "", "", "\").ToString & str(i)
        Next
        Return strRes
    End Function

    Public Function GetTmpFile(ByVal extension_ As String) As String
        ' GetTempFileName creates an empty .tmp file, and only its name is changed here. The
        ' returned file does not exist yet, and the .tmp file stays on disk. The extension may be
        ' given with or without its dot.
        Return IO.Path.GetTempFileName.Replace(".tmp", IIf(extension_.StartsWith("."), extension_, "." & extension_))
    End Function
    Public Function GetTmpDir() As String
        ' As in GetTmpFile, the directory is not created and the empty .tmp file remains.
        Return IO.Path.GetTempFileName.Replace(".tmp", "")
    End Function

    Public Function GetImageComments(ByVal filename As String) As String

        Dim str As String = ""
        Dim PictureData As Image
        Try
            PictureData = Image.FromFile(filename)
            Dim oXcord As PropertyItem
            For Each oXcord In PictureData.PropertyItems
                ' Only the first property with this id is read. A missing property or an
                ' unreadable image gives "".
                If oXcord.Id = &H9C9C Then
                    str = PropertyItemToStr(oXcord.Value)
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' Image.FromFile keeps the file locked until the image is disposed. PictureData is
            ' Nothing when loading failed, and the resulting error is ignored here.
            PictureData.Dispose()
        Catch ex As Exception
        End Try

        Return str
    End Function
    Private Function PropertyItemToStr(ByVal byte_ As Byte()) As String
        Dim newstr As New StringBuilder
        Dim indice As Integer
        Dim indice2 As Integer
        Dim chr_ As Char

        For indice = 0 To byte_.Length - 1 Step 16
            For indice2 = 0 To 15
                If indice + indice2 < byte_.Length Then
                    ' Each byte becomes one character and bytes below 32 are dropped, so
                    ' multi-byte characters are not rebuilt and zero bytes disappear. The step of
                    ' 16 still visits every byte exactly once.
                    chr_ = Chr(byte_(indice + indice2))
                    If Asc(chr_) > 31 Then
                        newstr.Append(chr_)
                    End If
                End If
            Next
        Next

        Return newstr.ToString
    End Function
    Public Function MoveDirectoryContent(ByVal SourcePath As String, ByVal DestPath As String, ByVal Overwrite As Boolean, ByRef err As String) As Boolean
        Try
            err = ""


            Dim SourceDir As New DirectoryInfo(SourcePath)
            Dim DestinationDir As New DirectoryInfo(DestPath)

            If SourceDir.Exists Then
                ' Only the last level of DestPath is created, so its parent must already exist. A
                ' root DestPath has no Parent, and the resulting error is returned through err.
                If Not DestinationDir.Parent.Exists Then
                    Throw New DirectoryNotFoundException("Destination directory doesn't exist " & DestinationDir.Parent.FullName)
                End If
                If Not DestinationDir.Exists Then
                    DestinationDir.Create()
                End If

                Dim FileToDeleteLst As New List(Of FileInfo)
                ' Copy files.
                For Each SourceFile In SourceDir.GetFiles()
                    ' With Overwrite False an existing destination file is kept, and the source
                    ' file is then left in place.
                    If Overwrite Then
                        SourceFile.CopyTo(System.IO.Path.Combine(DestinationDir.FullName, SourceFile.Name), True)
                        FileToDeleteLst.Add(SourceFile)
                    Else
                        If Not File.Exists(System.IO.Path.Combine(DestinationDir.FullName, SourceFile.Name)) Then
                            Dim dest As FileInfo = SourceFile.CopyTo(System.IO.Path.Combine(DestinationDir.FullName, SourceFile.Name), False)
                            FileToDeleteLst.Add(SourceFile)
                        End If
                    End If

                Next

                ' Deletion starts only after every file at this level was copied, so a failed copy
                ' leaves this level's sources in place. Source folders are never
                ' removed.
                If FileToDeleteLst.Count > 0 Then
                    For Each FileToDelete In FileToDeleteLst
                        FileToDelete.Delete()
                    Next
                End If
                ' Copy subfolders recursifly
                For Each sourceSubDir In SourceDir.GetDirectories()
                    Dim rc As Boolean = MoveDirectoryContent(sourceSubDir.FullName, System.IO.Path.Combine(DestinationDir.FullName, sourceSubDir.Name), Overwrite, err)
                    If Not rc Then Throw New Exception(err)
                Next

            Else
                Throw New DirectoryNotFoundException("Source directory doesn't exist " & SourceDir.FullName)
            End If

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public Function DeleteDirectoryRecursive(ByVal path As String, ByRef err As String) As Boolean
        Try
            err = ""

            ' A missing folder counts as already deleted.
            If Directory.Exists(path) = False Then Return True

            ' Delete files in subdirectories
            For Each SubDir As String In Directory.GetDirectories(path)
                Dim ret As Boolean = DeleteDirectoryRecursive(SubDir, err)
                If Not ret Then Throw New Exception(err)
                ' Delete subdirectories if the deletion returned success but directory remains (e.g. DLL not unloaded yet, use of shortcut, use of files contained)
                If Directory.Exists(SubDir) Then Directory.Delete(SubDir)
            Next
            ' Delete files in directory
            Dim arrFiles As String() = Directory.GetFiles(path)
            ' File.Delete fails on read-only files, and the non-recursive Directory.Delete fails
            ' on a folder that is not empty. The first failure stops the walk, and whatever was
            ' already deleted stays deleted.
            For Each filename As String In arrFiles
                File.Delete(filename)
            Next

            ' Delete directory
            If Directory.Exists(path) Then Directory.Delete(path)

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public Function CreateFolderShortcut(ByVal targetDirectory As String, ByVal shortcutPath As String, ByRef err As String) As Boolean
        Try
            ' Testing if shortcut already exists can be done by testing if file exists
            Dim shell = CreateObject("WScript.Shell") ' Error if Option strict enabled
            ' The shortcut path must end in .lnk or .url for CreateShortCut. err is left untouched
            ' on success.
            Dim shortcut = shell.CreateShortCut(shortcutPath)

            ' DIRECTORY TO SHORTCUT
            shortcut.targetPath = targetDirectory

            'CREATE SHORTCUT
            shortcut.save()
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public Function CopyFolderRecursive(ByVal sourceFolder As String, ByVal destinationFolder As String, ByRef err As String) As Boolean

        Try
            err = ""
            ' Vérifie si le dossier de destination existe et le crée si nécessaire.
            If Not Directory.Exists(destinationFolder) Then
                ' CreateDirectory also creates any missing parent folders.
                Dim oDir As System.IO.DirectoryInfo =
                  System.IO.Directory.CreateDirectory(
                    destinationFolder)
            End If

            ' Copie tous les fichiers dans le dossier actuel
            For Each fichier As String In Directory.GetFiles(sourceFolder)
                Dim nomFichier As String = System.IO.Path.GetFileName(fichier)
                Dim destination As String = System.IO.Path.Combine(destinationFolder, nomFichier)
                System.IO.File.Copy(fichier, destination, True) ' True pour remplacer les fichiers existants
            Next

            ' Copie récursivement tous les sous-dossiers
            For Each dossier As String In Directory.GetDirectories(sourceFolder)
                Dim nomDossier As String = System.IO.Path.GetFileName(dossier)
                Dim destination As String = System.IO.Path.Combine(destinationFolder, nomDossier)
                ' A failure in a subfolder stops the copy, and files already copied stay in the
                ' destination.
                Dim ret As Boolean = CopyFolderRecursive(dossier, destination, err)
                If Not ret Then Throw New Exception(err)
            Next
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

End Module
