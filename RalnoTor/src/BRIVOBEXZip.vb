' Creates ZIP archives with the DotNetZip library from one file, a list of files or a directory
' tree, optionally password-protected, and extracts an archive into a folder. Each zip method
' normalises the target name, enables Zip64 only when needed, sets any password, adds the content
' under the requested archive folder and saves. Unzip checks every entry with IsInsideDirectory
' before extracting it, and either shows errors in a message box or rethrows them.
Imports Ionic.zip
Imports System.io

''' <summary>
''' dotnetzip is used for Zipping with or without password
''' </summary>
Public Class BRIVOBEXZip
    Public Shared Sub Zip_File(ByVal infilepath As String, ByVal inZipSaveAs_Filepath As String, Optional ByVal inPassword As String = "", Optional ByVal inPathInArchive As String = "")
        ' Example: " C:\out\backup " becomes "C:\out\backup.zip", while "C:\out\backup.dat" is
        ' kept as is; "report.v2" counts as having an extension, so no ".zip" is added.
        Dim SaveAsZipFile As String = inZipSaveAs_Filepath.Trim() & IIf(IO.Path.HasExtension(inZipSaveAs_Filepath), "", ".zip")
        Using zip As ZipFile = New ZipFile()
            zip.UseZip64WhenSaving = Zip64Option.AsNecessary
            ' The password is set before entries are added because the library encrypts entries
            ' added after it is assigned; an empty string leaves them unencrypted.
            If inPassword <> "" Then

                zip.Password = inPassword

            End If
            ' An empty inPathInArchive puts the file at the archive root.
            zip.AddFile(infilepath, inPathInArchive)
            zip.Save(SaveAsZipFile)
        End Using

    End Sub
    Public Shared Sub Zip_Files(ByVal infilepaths() As String, ByVal inZipSaveAs_Filepath As String, Optional ByVal inPassword As String = "", Optional ByVal inPathInArchive As String = "")
        Dim SaveAsZipFile As String = inZipSaveAs_Filepath.Trim() & IIf(IO.Path.HasExtension(inZipSaveAs_Filepath), "", ".zip")
        Using zip As ZipFile = New ZipFile()
            zip.UseZip64WhenSaving = Zip64Option.AsNecessary
            If inPassword <> "" Then
                zip.Password = inPassword

            End If
            zip.AddFiles(infilepaths, inPathInArchive)
            zip.Save(SaveAsZipFile)
        End Using

    End Sub
    Public Shared Sub Zip_Directory(ByVal inpath As String, ByVal inZipSaveAs_Filepath As String, Optional ByVal inPassword As String = "", Optional ByVal inPathInArchive As String = "")
        Dim SaveAsZipFile As String = inZipSaveAs_Filepath.Trim() & IIf(IO.Path.HasExtension(inZipSaveAs_Filepath), "", ".zip")


        Using zip As ZipFile = New ZipFile()
            zip.UseZip64WhenSaving = Zip64Option.AsNecessary
            If inPassword <> "" Then

                zip.Password = inPassword

            End If

            zip.AddDirectory(inpath, inPathInArchive)
            zip.Save(SaveAsZipFile)
        End Using

    End Sub

    Public Shared Sub Unzip(ByVal ZipToUnpack As String, ByVal ExtractDirectory As String, Optional inPassword As String = "", Optional inHandleErrorsOutside As Boolean = False)
        Try
            Using zip1 As ZipFile = ZipFile.Read(ZipToUnpack)
                Dim e As ZipEntry
                Dim baseDir As String = Path.GetFullPath(If(ExtractDirectory = "", ".", ExtractDirectory))

                For Each e In zip1
                    ' Entries are checked one by one, so entries extracted before a failing entry
                    ' stay on disk.
                    If Not IsInsideDirectory(baseDir, e.FileName) Then
                        Throw New IOException("Zip entry '" & e.FileName & "' would be extracted outside of the target directory.")
                    End If
                    If inPassword = "" Then
                        ' An encrypted entry raises BadPasswordException here and is retried with
                        ' an empty password; a second failure reaches the outer handler.
                        Try
                            e.Extract(ExtractDirectory, ExtractExistingFileAction.OverwriteSilently)
                        Catch ex As BadPasswordException
                            e.ExtractWithPassword(ExtractDirectory, ExtractExistingFileAction.OverwriteSilently, "")
                        End Try

                    Else
                        e.ExtractWithPassword(ExtractDirectory, ExtractExistingFileAction.OverwriteSilently, inPassword)

                    End If

                Next

            End Using
        Catch ex As Exception
            ' Without the flag, a message box is shown and the method returns normally, so the
            ' caller cannot tell failure from success.
            If inHandleErrorsOutside Then
                Throw ex
            Else
                MsgBox("Error while unzipping file: " & vbCrLf & vbCrLf & "More information: " & ex.Message)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' GetFullPath collapses ".." segments before the case-insensitive prefix test. With base
    ''' "C:\out", "sub/a.txt" gives "C:\out\sub\a.txt" and passes, while "..\x" gives "C:\x" and
    ''' fails. The trailing separator on root stops "C:\output\x" from passing.
    ''' </summary>
    Private Shared Function IsInsideDirectory(ByVal baseDir As String, ByVal entryName As String) As Boolean
        Dim root As String = baseDir.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim target As String = Path.GetFullPath(Path.Combine(root, entryName))
        Return target.StartsWith(root, StringComparison.OrdinalIgnoreCase) OrElse _
            String.Equals(target.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar, root, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
