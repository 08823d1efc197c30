' Reads artist, album, title and track number for the current source file by running an external
' tag reader and parsing its text output. RunToFile starts a program with no window, copies either
' its standard output or its standard error into a file, and waits for it to exit. MusicTagInfo
' picks mediainfo.exe or tag.exe by file extension, reads that temporary file back line by line
' and then deletes it. The bTagsGenerated flag makes later calls do nothing while it stays True.
Partial Public Class M3
    Inherits Form

	Partial Public Class File

        ''' <summary>
        ''' The output file is created or truncated before the start attempt, so a failed start
        ''' still leaves an empty file for the caller to read. Only the chosen stream is redirected,
        ''' and it is read to the end before WaitForExit so a full pipe cannot stall the child.
        ''' </summary>
        Private Shared Sub RunToFile(ByVal strExe As String, ByVal strArgs As String, ByVal bStdErr As Boolean, ByVal strOutFile As String)
            Using fs As New IO.FileStream(strOutFile, IO.FileMode.Create, IO.FileAccess.Write)
                Dim psi As New Diagnostics.ProcessStartInfo(IO.Path.GetFullPath(strExe), strArgs)
                psi.UseShellExecute = False
                psi.CreateNoWindow = True
                psi.RedirectStandardOutput = Not bStdErr
                psi.RedirectStandardError = bStdErr
                Dim proc As Diagnostics.Process = Nothing
                ' If Start throws a Win32Exception, for example because the executable is missing,
                ' the error is dropped and proc stays Nothing, leaving the output file empty.
                Try
                    proc = Diagnostics.Process.Start(psi)
                Catch Ex As ComponentModel.Win32Exception
                End Try
                If proc IsNot Nothing Then
                    Using proc
                        If bStdErr Then
                            proc.StandardError.BaseStream.CopyTo(fs)
                        Else
                            proc.StandardOutput.BaseStream.CopyTo(fs)
                        End If
                        proc.WaitForExit()
                    End Using
                End If
            End Using
        End Sub

        Public Sub MusicTagInfo()
			Dim i As Integer

            If bTagsGenerated = False Then
                ' The relative "bin\..." paths are resolved by GetFullPath against the current
                ' directory, so this must run before RunToFile.
                ChDir(Homedir)

                If strFileExtension = ".wma" Or strFileExtension = ".ogg" Or strFileExtension = ".mp4" Or strFileExtension = ".m4a" Or strFileExtension = ".ape" Or strFileExtension = ".flac" Then
                    ' Execution, window hidden, MUST wait on execution to create file.
                    RunToFile("bin\mediainfo.exe", "-f " & Chr(34) & strSourceFile & Chr(34), False, _
                        PrefsAll.strTempPath & "\mediainfo.txt")
                    Dim TextLine() As String = IO.File.ReadAllLines(PrefsAll.strTempPath & "\mediainfo.txt")

                    ' InStr matches the label anywhere in the line, ignoring case, and each match
                    ' overwrites the field, so the last match wins. Performer and Artist both fill
                    ' strArtist, and TrackNumber and Position both fill iTrackNumber. Each label
                    ' is 22 characters and is followed by ": ", so Mid from 24 gives "Foo" for
                    ' "Album                : Foo".
                    For i = 0 To TextLine.GetLength(0) - 1
                        If InStr(TextLine(i), "Performer            :", CompareMethod.Text) Then
                            strArtist = Mid(TextLine(i), 24)
                        End If
                        If InStr(TextLine(i), "Artist               :", CompareMethod.Text) Then
                            strArtist = Mid(TextLine(i), 24)
                        End If
                        If InStr(TextLine(i), "Album                :", CompareMethod.Text) Then
                            strAlbum = Mid(TextLine(i), 24)
                        End If
                        If InStr(TextLine(i), "Title                :", CompareMethod.Text) Then
                            strTitle = Mid(TextLine(i), 24)
                        End If
                        If InStr(TextLine(i), "TrackNumber          :", CompareMethod.Text) Then
                            ' The text is turned into a number by implicit conversion, with no Try
                            ' around it, unlike the tag.exe branch.
                            iTrackNumber = Mid(TextLine(i), 24)
                        End If
                        If InStr(TextLine(i), "Position             :", CompareMethod.Text) Then
                            iTrackNumber = Mid(TextLine(i), 24)
                        End If
                    Next
                    Kill(PrefsAll.strTempPath & "\mediainfo.txt")
                End If

                ' tag.exe output is taken from standard error, so bStdErr is True here.
                If strFileExtension = ".mp3" Or strFileExtension = ".wav" Then
                    ' Execution, window hidden, MUST wait on execution to create file.
                    RunToFile("bin\tag.exe", Chr(34) & strSourceFile & Chr(34), True, _
                        PrefsAll.strTempPath & "\mediainfo.txt")

                    Dim TagInfo() As String
                    Dim strPartOne As String
                    Dim TextLine() As String = IO.File.ReadAllLines(PrefsAll.strTempPath & "\mediainfo.txt")

                    For i = 0 To TextLine.GetLength(0) - 1
                        ' The labels are padded to nine characters, so the value starts at
                        ' character 10. Empty Try blocks keep a bad line from stopping the loop.
                        If InStr(TextLine(i), "Artist:  ", CompareMethod.Text) Then
                            Try
                                strArtist = Mid(TextLine(i), 10)
                            Catch Ex As Exception
                            End Try
                        End If
                        If InStr(TextLine(i), "Album:   ", CompareMethod.Text) Then
                            Try
                                strAlbum = Mid(TextLine(i), 10)
                            Catch Ex As Exception
                            End Try
                        End If
                        If InStr(TextLine(i), "Title:   ", CompareMethod.Text) Then
                            Try
                                strTitle = Mid(TextLine(i), 10)
                            Catch Ex As Exception
                            End Try
                        End If
                        If InStr(TextLine(i), "Track:   ", CompareMethod.Text) Then
                            strPartOne = Mid(TextLine(i), 10)

                            Try
                                ' A track written as "3/12" is split on the slash and only "3" is
                                ' kept. If the conversion fails, the exception is swallowed and
                                ' iTrackNumber keeps its earlier value.
                                If InStr(strPartOne, "/", CompareMethod.Binary) Then
                                    TagInfo = Split(strPartOne, "/")
                                    strPartOne = TagInfo(0)
                                End If
                                iTrackNumber = strPartOne
                            Catch Ex As Exception
                            End Try
                        End If
                    Next
                    Kill(PrefsAll.strTempPath & "\mediainfo.txt")
                End If
                ' The flag is set even when the extension matched neither list, so such a file is
                ' not retried.
                bTagsGenerated = True
            End If
		End Sub
	End Class
End Class
