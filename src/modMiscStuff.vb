Imports System.IO

Module modMiscStuff
  ''' <summary>
  ''' Example: "a,b,c" returns "c" and leaves "a,b". A separator at position 0, or no separator,
  ''' returns the whole string and empties sString. Substring(lPos + 1) assumes a one-character
  ''' separator.
  ''' </summary>
  Public Function RemoveLastPhrase(ByRef sString As String, Optional ByVal sSep As String = ",") As String
        'This finds the last separator, returns what came
        'after it and leaves what came before it in sString
        Dim lPos As Integer
        lPos = sString.LastIndexOf(sSep)
        If lPos > 0 Then
            RemoveLastPhrase = sString.Substring(lPos + 1)
            sString = sString.Substring(0, lPos)
        Else
            RemoveLastPhrase = sString
            sString = ""
        End If
    End Function
    ''' <summary>
    ''' Returns full paths joined by commas, or an empty string when nothing matches. A path that
    ''' itself contains a comma cannot be told apart from the separator.
    ''' </summary>
    Public Function GetFilesInFolder(ByVal sFolder As String, Optional ByVal sFilter As String = "*.*", Optional ByVal bSearchSubs As Boolean = False) As String
        Dim sFiles As String
        Dim eSearch As Microsoft.VisualBasic.FileIO.SearchOption
        sFiles = ""

        If bSearchSubs Then eSearch = Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories Else eSearch = Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly
        For Each sNextFile As String In My.Computer.FileSystem.GetFiles(sFolder, eSearch, sFilter)
            sFiles = sFiles & sNextFile & ","
        Next
        ' remove trailing comma
        If sFiles.Length > 0 Then sFiles = sFiles.Substring(0, sFiles.Length - 1)
        GetFilesInFolder = sFiles
    End Function

    ''' <summary>
    ''' Reads RealVersion under HKLM\SOFTWARE\ESRI\ArcGIS and drops the last dotted part, e.g.
    ''' "10.8.1" becomes "10.8". This requires the key to exist and the value to contain a dot.
    ''' </summary>
    Function GetArcGISVersion() As String
        Dim reg As Microsoft.Win32.RegistryKey

        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\ESRI\ArcGIS")
        Dim sSub As String = CStr(reg.GetValue("RealVersion", ""))
        reg.Close()
        sSub = sSub.Substring(0, sSub.LastIndexOf("."))
        Return sSub
    End Function
    Public Sub Delay(ByVal dblSecs As Double)
        'The Delay sub uses the system timer to idle processing for
        'the specified number of seconds.  It does sp in a manner that
        'will not tie up the processor (as a tight loop would).  Let's
        'assume, however, that the user is not sitting there *waiting*,
        'so we'll call DoEvents to allow any other pending actions to
        'take place.
        Dim dtWaitTil As Date = Now.AddSeconds(1 / 86400.0).AddSeconds(dblSecs)
        ' DoEvents lets other event handlers, including this one, run while the wait is in
        ' progress.
        Do Until Now > dtWaitTil
            Do_Events()
        Loop
    End Sub

    ''' <summary>
    ''' Example: 3 and 12 give 25. A zero denominator gives 0 rather than infinity or NaN.
    ''' </summary>
    Public Function CalcPercent(ByVal Numerator As Double, ByVal Denominator As Double) As Double
        If Denominator <> 0 Then
            Return Numerator / Denominator * 100
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' A string with no letters, such as "123" or "", counts as both lower and upper case.
    ''' </summary>
    Public Function IsLower(ByVal sStr As String) As Boolean
        If StrComp(sStr, sStr.ToLower) = 0 Then Return True Else Return False
    End Function
    Public Function IsUpper(ByVal sStr As String) As Boolean
        If StrComp(sStr, sStr.ToUpper) = 0 Then Return True Else Return False
    End Function
    Public Function Change_Extension(ByVal sFile As String, ByVal sExt As String) As String
        'This code replaces the extension of sFile
        'with the extension in sExt.  If there is no
        'extension with sFile, then it puts the extension
        'at the end anyway.
        Return System.IO.Path.ChangeExtension(sFile, sExt)
    End Function
    ''' <summary>
    ''' Any path at or inside a geodatabase resolves to the .gdb folder with a trailing backslash.
    ''' For example, "C:\d\a.gdb\ds\fc" gives "C:\d\a.gdb\". Invalid paths and roots, whose
    ''' directory is Nothing, give "".
    ''' </summary>
    Public Function Get_DirName(ByVal sFile As String) As String
        Dim sDir As String
        If sFile.ToUpper.EndsWith(".GDB") Then
            sDir = sFile & "\"
        Else
            Try
                ' must add trailing backslash because .net does not include
                sDir = AddBackslash(System.IO.Path.GetDirectoryName(sFile))
            Catch ex As Exception
                sDir = ""
            End Try
        End If

        ' Trims the trailing backslash and recurses one level up until the result ends at the .gdb
        ' folder.
        If sDir.ToUpper.Contains(".GDB") And Not sDir.ToUpper.EndsWith(".GDB\") Then
            Dim sTemp As String = sDir.Substring(0, sDir.Length - 1)
            sDir = Get_DirName(sTemp)
        End If
        Return sDir
    End Function

    Public Sub Do_Events()
        Application.DoEvents()
    End Sub
    Public Function Get_Extension(ByVal sFile As String) As String
        Try
            Return System.IO.Path.GetExtension(sFile)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function Get_FileName(ByVal sFile As String) As String
        'This CODE returns just a filename with the extension
        'for the filename passed in
        Try
            Return System.IO.Path.GetFileName(sFile)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function Get_Name(ByVal sFile As String) As String
        'This code returns just the name portion of a
        'filename passed in
        Try
            Return System.IO.Path.GetFileNameWithoutExtension(sFile)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Adds a backslash only when one is not already there. A Nothing input throws.
    ''' </summary>
    Public Function AddBackslash(ByVal str As String) As String
        If str.EndsWith("\") Then Return str
        Return str & "\"
    End Function
    ''' <summary>
    ''' Copies unless sDest already exists and bOverwrite is False.
    ''' </summary>
    Public Sub Copy_File(ByVal sSource As String, ByVal sDest As String, Optional ByVal bOverwrite As Boolean = True)
        If Not File_Exists(sDest) Or bOverwrite Then
            Try
                My.Computer.FileSystem.CopyFile(sSource, sDest, bOverwrite)
            Catch ex As Exception
                Throw New Exception("Copy_File Failed: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' RenameFile takes a bare name, so any folder in sDest is dropped and the file stays in
    ''' sSource's folder.
    ''' </summary>
    Public Sub Rename_File(ByVal sSource As String, ByVal sDest As String)
        Dim sTemp As String = sDest
        If sTemp.Contains("\") Then sTemp = Get_FileName(sTemp)
        Try
            My.Computer.FileSystem.RenameFile(sSource, sTemp)
        Catch ex As Exception
            Throw New Exception("Rename_File Failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' RenameDirectory also takes a bare name, so sDest must not contain a path.
    ''' </summary>
    Public Sub Rename_Directory(ByVal sSource As String, ByVal sDest As String)
        Dim sTemp As String = sDest

        If Not Directory_Exists(sSource) Then Throw New Exception("Rename_Directory Failed, Directory " & sSource & " does not exist.")

        Try
            My.Computer.FileSystem.RenameDirectory(sSource, sTemp)
        Catch ex As Exception
            Throw New Exception("Rename_Directory Failed: " & ex.Message)
        End Try

    End Sub

    Public Sub Create_Directory(ByVal sDir As String)
        Try
            If Not Directory_Exists(sDir) Then My.Computer.FileSystem.CreateDirectory(sDir)
        Catch ex As Exception
            Throw New Exception("Create_Directory Failed: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Errors such as invalid paths return False instead of throwing. Directory_Exists behaves the
    ''' same way.
    ''' </summary>
    Public Function File_Exists(ByVal FName As String) As Boolean
        Try
            Return My.Computer.FileSystem.FileExists(FName)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Directory_Exists(ByVal FName As String) As Boolean
        Try
            Return My.Computer.FileSystem.DirectoryExists(FName)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A missing file is not an error. Delete_Directory behaves the same way.
    ''' </summary>
    Public Sub Delete_File(ByVal FName As String)
        If File_Exists(FName) Then
            Try
                My.Computer.FileSystem.DeleteFile(FName)
            Catch ex As Exception
                Throw New Exception("Delete_File failed: " & ex.Message)
            End Try
        End If
    End Sub

    Public Sub Delete_Directory(ByVal FName As String, ByVal DDO As Microsoft.VisualBasic.FileIO.DeleteDirectoryOption)
        If Directory_Exists(FName) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(FName, DDO)
            Catch ex As Exception
                Throw New Exception("Delete_Directory failed: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The underscore counts as alphanumeric, and an empty string returns True.
    ''' </summary>
    Public Function IsAlphaNumeric(ByVal sChr As String) As Boolean
        'This code checks to see if a string is
        'Alphanumeric.

        Return Not System.Text.RegularExpressions.Regex.IsMatch(sChr, "[^0-9A-Za-z_]")

    End Function


    ''' <summary>
    ''' Example: "a,b,c" returns "a" and leaves "b,c". A leading separator returns "". No separator
    ''' returns everything and empties sString. Assumes a one-character separator.
    ''' </summary>
    Function RemoveFirstPhrase(ByRef sString As String, Optional ByVal sSep As String = ",") As String
        'This finds the first comma and removes everything
        'before it and returns what came before the comma
        Dim sLeft As String
        Dim lPos As Integer
        sLeft = sString
        lPos = InStr(sLeft, sSep)
        If lPos = 0 Then
            RemoveFirstPhrase = sLeft
            sLeft = ""
        ElseIf lPos = 1 Then
            RemoveFirstPhrase = ""
            sLeft = Mid(sLeft, lPos + 1, Len(sLeft) - lPos)
        Else
            RemoveFirstPhrase = Mid(sLeft, 1, lPos - 1)
            sLeft = Mid(sLeft, lPos + 1, Len(sLeft) - lPos)
        End If
        sString = sLeft
    End Function
    ''' <summary>
    ''' Example with sSep "," and sDel "~": "~x,y~,z" returns "~x,y~" and leaves "z". A field that
    ''' opens with sDel but does not close with it is joined to the text up to the next sDel. The
    ''' pieces are always rejoined with ",", whatever sSep is.
    ''' </summary>
    Function RemoveFirstString(ByRef sString As String, ByVal sSep As String, ByVal sDel As String) As String
        'Temporary function mostly, but it does show how to
        'use a separator delimiter
        '
        'ie Separator = , and Delimiter = ~
        Dim sLeft As String
        Dim sRight As String
        Dim lPos As Integer
        sLeft = sString
        lPos = InStr(sLeft, sSep)
        If lPos <= 0 Then
            RemoveFirstString = sLeft
            sLeft = ""
        ElseIf lPos = 1 Then
            RemoveFirstString = ""
            sLeft = Mid(sLeft, lPos + 1, Len(sLeft) - lPos)
        Else
            RemoveFirstString = Mid(sLeft, 1, lPos - 1)
            sLeft = Mid(sLeft, lPos + 1, Len(sLeft) - lPos)
            If Mid(RemoveFirstString, 1, 1) = sDel And Mid(RemoveFirstString, lPos - 1, 1) <> sDel _
                Or Mid(RemoveFirstString, 1, 1) = sDel And lPos = 2 Then
                'The line above is to find the delimiter because
                'we suspect the user might have possibly
                'typed a comma in a value list.  This
                'can happen, and therefore we must check
                'for it.
                lPos = InStr(sLeft, sDel)
                If lPos > 0 Then
                    sRight = Mid(sLeft, 1, lPos)
                    sLeft = Mid(sLeft, lPos + 1, sLeft.Length - lPos)
                    If sLeft.Length > 0 And Mid(sLeft, 1, 1) = sSep Then
                        sLeft = Mid(sLeft, 2)
                    End If
                    RemoveFirstString = RemoveFirstString & "," & sRight
                End If
            End If
        End If
        sString = sLeft
    End Function
    ''' <summary>
    ''' Strips at most one leading and one trailing sQuote. Example: """abc""" gives abc.
    ''' Substring(1) assumes sQuote is one character.
    ''' </summary>
    Function RemoveQuotes(ByRef sString As String, ByRef sQuote As String) As String
        Dim sTemp As String
        sTemp = sString
        If sTemp.Length = 0 Then
            RemoveQuotes = sTemp
            Exit Function
        End If
        If sTemp.StartsWith(sQuote) Then sTemp = sTemp.Substring(1)
        If sTemp.Length = 0 Then
            RemoveQuotes = sTemp
            Exit Function
        End If
        If sTemp.EndsWith(sQuote) Then sTemp = sTemp.Substring(0, sTemp.Length - 1)
        RemoveQuotes = sTemp
    End Function
    ''' <summary>
    ''' The period is also removed, so extensions are lost: "a.b/c" becomes "abc".
    ''' </summary>
    Function MakeValidFileName(ByVal sStr As String) As String
        'This code accepts a string and removes
        'the invalid filename characters
        Dim lPos As Integer, L As Integer
        Dim sBadChars As String
        Dim lLen As Integer

        'These are the characters considered
        'invalid in the windows filename/pathname
        '"/:*?"<>|.

        sBadChars = "\/:*?""<>|."
        lLen = sBadChars.Length - 1

        For L = 0 To lLen
            If InStr(sStr, sBadChars.Substring(L, 1)) > 0 Then ' it was found
                ' Walking from the right keeps the indices not yet visited valid after each
                ' Remove.
                For lPos = sStr.Length - 1 To 0 Step -1 ' start at the right of the string and e.g. remove any slashes
                    If sStr.Substring(lPos, 1) = sBadChars.Substring(L, 1) Then
                        sStr = sStr.Remove(lPos, 1)
                    End If
                Next lPos
            End If

        Next L

        'Now return the string with invalid chars removed
        MakeValidFileName = sStr

    End Function
    ''' <summary>
    ''' sExt is given without a dot. The name is only checked, not created. GetTempFolder behaves
    ''' the same way.
    ''' </summary>
    Function GetTempFile(ByVal sPath As String, ByVal sExt As String) As String
        Dim sDir As String
        Do
            sDir = AddBackslash(sPath) & RandomString(8) & "." & sExt
        Loop Until File_Exists(sDir) = False
        Return sDir
    End Function

    Function GetTempFolder(ByVal sPath As String) As String
        Dim sDir As String
        Do
            sDir = AddBackslash(sPath) & RandomString(8)
        Loop Until Directory_Exists(sDir) = False
        Return sDir
    End Function

    ''' <summary>
    ''' Random.Next excludes its upper bound. The first character is one of A to Y, and the rest
    ''' come from the first 62 characters, which leaves out "_". A new Random is seeded from the
    ''' clock on each call, so calls within one clock tick return the same string.
    ''' </summary>
    Function RandomString(ByVal iNum As Integer) As String
        'Good for creating random file names
        Dim c() As Char
        Dim r As Random
        Dim i As Integer
        Dim sTemp As String
        c = ("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_").ToCharArray()
        r = New Random
        sTemp = ""

        For i = 1 To iNum
            If i = 1 Then
                Dim x As Integer = r.Next(0, 25)
                sTemp = sTemp & c(x)
            Else
                Dim x As Integer = r.Next(0, c.Length - 1)
                sTemp = sTemp & c(x)
            End If
        Next
        RandomString = sTemp
    End Function
    ''' <summary>
    ''' Counts non-overlapping matches: "aaaa" with "aa" gives 2.
    ''' </summary>
    Function OccurancesOfString(ByVal sSource As String, ByVal sSearchString As String) As Integer
        Dim sTemp As String
        Dim iPos As Integer
        OccurancesOfString = 0
        If sSource.Contains(sSearchString) = False Then Exit Function
        sTemp = sSource
        While sTemp.Contains(sSearchString)
            OccurancesOfString = OccurancesOfString + 1
            iPos = sTemp.IndexOf(sSearchString) + sSearchString.Length
            sTemp = sTemp.Substring(iPos)
        End While
    End Function
    ''' <summary>
    ''' The value must be double-quoted and the name preceded by a space. The offset skips the
    ''' space, "=" and the opening quote. Example: &lt;x id="42"&gt; with "id" finds index 2, skips
    ''' to 7 and returns 42.
    ''' </summary>
    Function GetAttribute(ByVal sLine As String, ByVal sAtt As String) As String
        Dim iPos As Integer
        Dim sTemp As String
        'determine if the string contains the attribute name
        iPos = sLine.IndexOf(" " & sAtt & "=")
        If iPos = -1 Then Return ""
        iPos = iPos + sAtt.Length + 3
        sTemp = sLine.Substring(iPos)
        iPos = sTemp.IndexOf("""")
        Return sTemp.Substring(0, iPos)
    End Function

    ''' <summary>
    ''' A space goes before every character equal to its upper case, digits and spaces included.
    ''' "SplitWords" gives "Split Words". Needs at least one character.
    ''' </summary>
    Function SplitWords(ByVal sWord As String) As String
        Dim sTemp As String
        Dim iPos As Integer
        sTemp = sWord.Substring(0, 1)
        For iPos = 1 To sWord.Length - 1
            If sWord.Substring(iPos, 1) = sWord.Substring(iPos, 1).ToUpper Then
                sTemp = sTemp & " " & sWord.Substring(iPos, 1)
            Else
                sTemp = sTemp & sWord.Substring(iPos, 1)
            End If
        Next
        Return sTemp
    End Function

    ''' <summary>
    ''' Counts top-level files only. GetFileNames also lists the top level only.
    ''' </summary>
    Function GetFileCount(ByVal strPath As String) As Integer
        Try
            Return IO.Directory.GetFiles(strPath).Length
        Catch ex As Exception
            Throw New Exception("Error From GetFileCount Function" & ex.Message, ex)
        End Try

    End Function
    Function GetFileNames(ByVal sPath As String, ByVal sFilter As String) As System.IO.FileInfo()
        Dim diRoot As New DirectoryInfo(sPath)
        Return (diRoot.GetFiles(sFilter))
    End Function
End Module
