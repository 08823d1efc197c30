Imports System, System.IO, System.Text, System.Threading
Imports System.Runtime.InteropServices.Marshal
Imports System.Diagnostics.FileVersionInfo
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.ErrObject

Partial Public Class M3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the current entry Files(n) into an MP3 or AAC file in the output folder; sFileIn is
    ''' only logged, and every path and setting comes from Files(n) and its Prefs. When iMusicNormal
    ''' is 1 the source is first decoded to temp.wav, normalize.exe is run on it, and temp.wav is
    ''' then piped into the encoder. For any other value the source is piped straight into the
    ''' encoder, and gain may be applied to the encoded file afterwards. Every external step runs
    ''' through ProcessRunner, mostly as "cmd.exe /c" pipelines, so cmd.exe handles the pipes. sProc
    ''' and sCommand are fields set here but not read here.
    ''' </summary>
    Public Sub ProcessMusic(ByVal sFileIn As String)

        oDebug.WriteLine(sFileIn)
        oDebug.WriteLine()
        oDebug.Flush()

        DebugVideoInfo(sFileIn)

        ' The four temp files are deleted before any step runs. Each later IO.File.Exists check
        ' then sees only output from this call; otherwise a temp.mp3 left from an earlier file
        ' would be copied out as if it were new.
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.mp3") Then
            Kill(Files(n).Prefs.strTempPath & "\temp.mp3")
        End If
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") Then
            Kill(Files(n).Prefs.strTempPath & "\temp.m4a")
        End If
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avs") Then
            Kill(Files(n).Prefs.strTempPath & "\temp.avs")
        End If
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.wav") Then
            Kill(Files(n).Prefs.strTempPath & "\temp.wav")
        End If

        ' Called before any of the tag fields (strArtist, strTitle, strAlbum, iTrackNumber) are
        ' read below.
        Files(n).MusicTagInfo()

        Dim strCLText As String = ""
        Dim strCFItext As String
        Dim strCBRtext As String
        Dim strMP3name As String
        Dim strM4Aname As String

        ProgressFile.Increment(1)

        ' Two-pass path: decode to an uncompressed temp.wav, normalize it in place, then encode
        ' from that file.
        If Files(n).Prefs.iMusicNormal = 1 Then
            LabelCurProc.Text = "Decoding audio stream..."
            ' Each extension check is a separate If against a lowercase literal. An extension
            ' matching none of them runs no decoder, so temp.wav is never created and the
            ' normalize step below is skipped.
            If Files(n).strFileExtension = ".mp3" Or _
               Files(n).strFileExtension = ".wav" Then
                sProc = "lame"
                ' lame --decode reads the source by name and writes temp.wav directly. The "/c"
                ' makes cmd.exe run the line and exit, so ProcessRunner sees one finished process.
                strCLText = " /c bin\lame.exe --decode """ & _
                            Files(n).strSourceFile & """ """ & _
                            Files(n).Prefs.strTempPath & "\temp.wav"""
                DebugCommand("cmd.exe" & strCLText)
                ProcessRunner("cmd.exe", strCLText)
            End If
            If Files(n).strFileExtension = ".ogg" Or _
               Files(n).strFileExtension = ".mp4" Or _
               Files(n).strFileExtension = ".m4a" Or _
               Files(n).strFileExtension = ".flac" Then
                sProc = "ffmpeg"
                ' ffmpeg writes WAV to stdout ("-f wav -"). lame --decode reads it from stdin
                ' ("-") and writes the final temp.wav, so every decoded format arrives through the
                ' same lame step.
                strCLText = " /c bin\ffmpeg -i """ & _
                            Files(n).strSourceFile & _
                            """ -f wav - | " & _
                            "bin\lame.exe --decode - """ & _
                            Files(n).Prefs.strTempPath & "\temp.wav"""
                DebugCommand("cmd.exe" & strCLText)
                ProcessRunner("cmd.exe", strCLText)
            End If
            If Files(n).strFileExtension = ".wma" Then
                ' Called before bepipe runs, because the bepipe script imports temp.avs from the
                ' temp folder, and that file was deleted at the start of this method.
                Files(n).WriteAVS(False)
                sProc = "bepipe"
                strCLText = " /c bin\bepipe.exe --script ""import(^" & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.avs^)"" - | " & _
                            "bin\lame.exe --decode - """ & _
                            Files(n).Prefs.strTempPath & "\temp.wav"""
                DebugCommand("cmd.exe" & strCLText)
                ProcessRunner("cmd.exe", strCLText)
            End If
            If Files(n).strFileExtension = ".ape" Then
                sProc = "ffmpeg"
                ' Three-stage pipe: mac.exe decompresses the APE file to stdout, ffmpeg rewraps
                ' that stream as WAV, and lame --decode writes temp.wav. sProc names only the
                ' middle tool.
                strCLText = " /c bin\mac.exe """ & _
                            Files(n).strSourceFile & _
                            """ - -d | " & _
                            "bin\ffmpeg -i - -f wav - | " & _
                            "bin\lame.exe --decode - """ & _
                            Files(n).Prefs.strTempPath & "\temp.wav"""
                DebugCommand("cmd.exe" & strCLText)
                ProcessRunner("cmd.exe", strCLText)
            End If
            ProgressFile.Increment(1)
            ' Runs only when a decoder produced temp.wav. normalize.exe gets just the file path,
            ' and the encode step below reads the same temp.wav, so whatever normalize leaves in
            ' that file is what gets encoded.
            If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.wav") Then
                sProc = "normalize"
                strCLText = " """ & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.wav"""
                DebugCommand("bin\normalize.exe" & strCLText)
                ProcessRunner("bin\normalize.exe", strCLText)
            End If

            ProgressFile.Increment(1)
            ' iMusicCodec 0 selects MP3 through lame. Any other value takes the AAC branch, where
            ' 1, 2 and 3 pick the LC, HE and HEv2 profiles. A value outside 0–3 changes no label
            ' and adds no profile flags.
            If Files(n).Prefs.iMusicCodec = 0 Then
                LabelCurProc.Text = "Encoding MP3 audio..."
                ' temp.wav is read back through lame --decode to stdout, so the encoder always
                ' reads from stdin ("-"), as it does in the single-pass path.
                strCLText = " /c bin\lame.exe --decode """ & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.wav"" - | bin\lame.exe"
                strCFItext = ""
                ' CBR passes the bitrate through unchanged, e.g. iMusicBitrate 192 gives " --cbr
                ' -b 192".
                If Files(n).Prefs.bMusicCBR Then
                    strCFItext = " --cbr -b "
                    strCFItext = strCFItext + CStr(Files(n).Prefs.iMusicBitrate)
                Else
                    ' VBR ladder: each If overwrites the previous one, so the lowest threshold the
                    ' bitrate is still under wins. For 180: under 320 gives -V 0, under 225 gives
                    ' -V 1, under 193 gives -V 2, and 180 is not under 177, so " -V 2" stays. For
                    ' 64 every test passes and -V 9 is used. A bitrate of 320 or more matches
                    ' none, and only " --vbr-new" is added.
                    If Files(n).Prefs.iMusicBitrate < 320 Then
                        strCFItext = " -V 0"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 225 Then
                        strCFItext = " -V 1"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 193 Then
                        strCFItext = " -V 2"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 177 Then
                        strCFItext = " -V 3"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 165 Then
                        strCFItext = " -V 4"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 130 Then
                        strCFItext = " -V 5"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 115 Then
                        strCFItext = " -V 6"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 100 Then
                        strCFItext = " -V 7"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 85 Then
                        strCFItext = " -V 8"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 65 Then
                        strCFItext = " -V 9"
                    End If
                    strCFItext = strCFItext & " --vbr-new"
                End If
                strCLText = strCLText + strCFItext
                'add metadata from tag
                If Files(n).strArtist <> "" Then
                    strCLText = strCLText + " --ta " + CmdArg(Files(n).strArtist)
                End If
                If Files(n).strTitle <> "" Then
                    strCLText = strCLText + " --tt " + CmdArg(Files(n).strTitle)
                End If
                If Files(n).strAlbum <> "" Then
                    strCLText = strCLText + " --tl " + CmdArg(Files(n).strAlbum)
                End If
                ' Comparing a numeric field with Nothing compares it with zero, so track number 0
                ' adds no --tn. The rename below instead tests > 0, so a negative number is tagged
                ' but left out of the file name.
                If Files(n).iTrackNumber <> Nothing Then
                    strCLText = strCLText + " --tn """ + CStr(Files(n).iTrackNumber) + """"
                End If
                strCLText = strCLText + " --add-id3v2"
                'encode to file
                strCLText = strCLText + " - """ + _
                            Files(n).Prefs.strTempPath & _
                            "\temp.mp3"""
                sProc = "lame"
                sCommand = "cmd.exe" & strCLText
                DebugCommand(sCommand)
                ProcessRunner("cmd.exe", strCLText)
                ' Success is judged only by whether temp.mp3 exists, which works because the file
                ' was deleted at the start. On failure the user is told and nothing is copied.
                If Not IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.mp3") Then
                    oDebug.WriteLine("lame didn't encode mp3")
                    MsgBox("lame didn't encode mp3")
                Else
                    ProgressFile.Increment(1)

                    ' Renaming needs both artist and title; otherwise the file is named from
                    ' strOutFile. Example: artist "AC/DC", track 3, title "Why?" becomes "AC-DC -
                    ' 3 - Why-.mp3". FileNameArg is applied to the whole joined name, artist
                    ' included.
                    If Files(n).Prefs.bMusicRename AndAlso
                       Files(n).strArtist <> "" AndAlso
                       Files(n).strTitle <> "" Then
                        'rename with tag info
                        strMP3name = Files(n).strArtist & " - "
                        If Files(n).iTrackNumber > 0 Then
                            strMP3name = strMP3name & Files(n).iTrackNumber & " - "
                        End If
                        strMP3name = FileNameArg(strMP3name & Files(n).strTitle) & ".mp3"
                        ' A copy, not a move: temp.mp3 stays in the temp folder until the next
                        ' call deletes it.
                        FileCopy( _
                            Files(n).Prefs.strTempPath & "\temp.mp3", _
                            Files(n).Prefs.strOutPath & "\" & strMP3name)
                    Else
                        'output filename
                        FileCopy( _
                            Files(n).Prefs.strTempPath & "\temp.mp3", _
                            Files(n).Prefs.strOutPath & "\" & _
                            Files(n).strOutFile & ".mp3")
                    End If
                End If
            Else
                ProgressFile.Increment(1)
                If Files(n).Prefs.iMusicCodec = 1 Then
                    LabelCurProc.Text = "Encoding LC-AAC audio..."
                End If
                If Files(n).Prefs.iMusicCodec = 2 Then
                    LabelCurProc.Text = "Encoding HE-AAC audio..."
                End If
                If Files(n).Prefs.iMusicCodec = 3 Then
                    LabelCurProc.Text = "Encoding HE-AACv2 audio..."
                End If
                ' The encoder is the program at the NeroEnc path, quoted because that path may
                ' contain spaces. The profile and quality flags are appended next.
                strCLText = " /c bin\lame.exe --decode """ & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.wav"" - | """ & _
                            NeroEnc & _
                            """ "
                strCBRtext = ""
                If Files(n).Prefs.bMusicCBR Then
                    If Files(n).Prefs.iMusicCodec = 1 Then
                        ' The "000" turns kbps into bits per second for the encoder, e.g. 128 with
                        ' codec 1 gives "-cbr 128000 -lc".
                        strCBRtext = "-cbr " & _
                                    CStr(Files(n).Prefs.iMusicBitrate) & _
                                    "000 -lc"
                    End If
                    If Files(n).Prefs.iMusicCodec = 2 Then
                        strCBRtext = "-cbr " & _
                                    CStr(Files(n).Prefs.iMusicBitrate) & _
                                    "000 -he"
                    End If
                    If Files(n).Prefs.iMusicCodec = 3 Then
                        strCBRtext = "-cbr " & _
                                    CStr(Files(n).Prefs.iMusicBitrate) & _
                                    "000 -hev2"
                    End If
                Else
                    ' LC ladder, lowest passing threshold wins: for 150 the values step through
                    ' 0.78, 0.75, 0.66, 0.57 and 0.50, and 150 is not under 145, so "-q 0.50" is
                    ' used. Only under 81 is "-lc" added explicitly. At 320 or more nothing is set
                    ' and no -q flag is passed.
                    If Files(n).Prefs.iMusicCodec = 1 Then
                        If Files(n).Prefs.iMusicBitrate < 320 Then
                            strCBRtext = "-q 0.78"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 270 Then
                            strCBRtext = "-q 0.75"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 230 Then
                            strCBRtext = "-q 0.66"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 200 Then
                            strCBRtext = "-q 0.57"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 170 Then
                            strCBRtext = "-q 0.50"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 145 Then
                            strCBRtext = "-q 0.46"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 130 Then
                            strCBRtext = "-q 0.42"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 113 Then
                            strCBRtext = "-q 0.39"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 97 Then
                            strCBRtext = "-q 0.35"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 81 Then
                            strCBRtext = "-q 0.17 -lc"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 65 Then
                            strCBRtext = "-q 0.15 -lc"
                        End If
                    End If
                    ' HE ladder: for 100, under 320 gives 0.55 and under 113 gives 0.45; 100 is
                    ' not under 97, so "-q 0.45 -he" is used. Every step keeps "-he", so the
                    ' profile is forced at every bitrate below 320.
                    If Files(n).Prefs.iMusicCodec = 2 Then
                        If Files(n).Prefs.iMusicBitrate < 320 Then
                            strCBRtext = "-q 0.55 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 113 Then
                            strCBRtext = "-q 0.45 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 97 Then
                            strCBRtext = "-q 0.4 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 81 Then
                            strCBRtext = "-q 0.31 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 65 Then
                            strCBRtext = "-q 0.25 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 57 Then
                            strCBRtext = "-q 0.225 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 49 Then
                            strCBRtext = "-q 0.2 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 41 Then
                            strCBRtext = "-q 0.15 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 33 Then
                            strCBRtext = "-q 0.125 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 25 Then
                            strCBRtext = "-q 0.085 -he"
                        End If
                    End If
                    ' HEv2 ladder: every bitrate from 49 up to 319 gives "-q 0.42 -hev2". For 48,
                    ' under 49 gives 0.35 and 48 is not under 41, so "-q 0.35 -hev2".
                    If Files(n).Prefs.iMusicCodec = 3 Then
                        If Files(n).Prefs.iMusicBitrate < 320 Then
                            strCBRtext = "-q 0.42 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 49 Then
                            strCBRtext = "-q 0.35 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 41 Then
                            strCBRtext = "-q 0.26 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 33 Then
                            strCBRtext = "-q 0.2 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 25 Then
                            strCBRtext = "-q 0.15 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 17 Then
                            strCBRtext = "-q 0.09 -hev2"
                        End If
                    End If
                End If
                ' "-ignorelength" tells the encoder to ignore the length field of the piped WAV
                ' header. "-if -" reads stdin and "-of" names temp.m4a.
                strCLText = strCLText & _
                            strCBRtext & _
                            " -ignorelength -if - -of """ & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.m4a"""
                sProc = "lame"
                sCommand = "cmd.exe" & strCLText
                DebugCommand(sCommand)
                ProcessRunner("cmd.exe", strCLText)
                If Not IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") Then
                    oDebug.WriteLine("neroaacenc didn't decode aac")
                    MsgBox("neroaacenc didn't decode aac")
                End If
                ' Tags are written into temp.m4a by mp4tags before the copy, so the output file
                ' carries them.
                If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") Then
                    strCLText = " """ & _
                                Files(n).Prefs.strTempPath & _
                                "\temp.m4a"""
                    ' mp4tags is started directly, not through cmd.exe, so QuoteArg is enough here
                    ' and double quotes in tag values are kept. Unlike the MP3 path, no % escaping
                    ' happens.
                    If Files(n).strArtist <> "" Then
                        strCLText = strCLText & " -a " & _
                                    QuoteArg(Files(n).strArtist)
                    End If
                    If Files(n).strTitle <> "" Then
                        strCLText = strCLText & " -s " & _
                                    QuoteArg(Files(n).strTitle)
                    End If
                    If Files(n).strAlbum <> "" Then
                        strCLText = strCLText & " -A " & _
                                    QuoteArg(Files(n).strAlbum)
                    End If
                    If Files(n).iTrackNumber <> Nothing Then
                        strCLText = strCLText & " -t """ & _
                                    CStr(Files(n).iTrackNumber) & _
                                    """"
                    End If
                    sCommand = "bin\mp4tags.exe" & strCLText
                    DebugCommand(sCommand)
                    ProcessRunner("bin\mp4tags.exe", strCLText)

                    ' Same naming rule as the MP3 branch: artist and title are both required, the
                    ' track number is included only when above zero, and FileNameArg cleans the
                    ' joined name.
                    If Files(n).Prefs.bMusicRename AndAlso
                       Files(n).strArtist <> "" AndAlso
                       Files(n).strTitle <> "" Then
                        'rename with tag info
                        strM4Aname = Files(n).strArtist & " - "
                        If Files(n).iTrackNumber > 0 Then
                            strM4Aname = strM4Aname & Files(n).iTrackNumber & " - "
                        End If
                        strM4Aname = FileNameArg(strM4Aname & Files(n).strTitle) & ".m4a"
                        FileCopy( _
                            Files(n).Prefs.strTempPath & "\temp.m4a", _
                            Files(n).Prefs.strOutPath & "\" & strM4Aname)
                    Else
                        'output filename
                        FileCopy( _
                            Files(n).Prefs.strTempPath & "\temp.m4a", _
                            Files(n).Prefs.strOutPath & "\" & _
                            Files(n).strOutFile & ".m4a")
                    End If
                End If
            End If
        End If

        ' Single-pass path for every iMusicNormal value except 1: no temp.wav is made, and the
        ' decoder chain built here ends in " - | " so the encoder command can be appended to it.
        If Files(n).Prefs.iMusicNormal <> 1 Then
            ProgressFile.Increment(1)
            If Files(n).strFileExtension = ".mp3" Or
               Files(n).strFileExtension = ".wav" Then
                sProc = "lame"
                ' Decodes straight to stdout ("-"). The pipe after it feeds the encoder appended
                ' further down.
                strCLText = "/c bin\lame.exe --decode """ & _
                            Files(n).strSourceFile & """ - | "
            End If
            If Files(n).strFileExtension = ".ogg" Or
               Files(n).strFileExtension = ".mp4" Or
               Files(n).strFileExtension = ".m4a" Or
               Files(n).strFileExtension = ".flac" Then
                sProc = "ffmpeg"
                ' Here lame --decode reads from stdin and writes to stdout ("- -"), passing the
                ' WAV through to the encoder.
                strCLText = " /c bin\ffmpeg -i """ & _
                            Files(n).strSourceFile & _
                            """ -f wav - | bin\lame.exe --decode - - | "
            End If
            If Files(n).strFileExtension = ".wma" Then
                Files(n).WriteAVS(False)
                sProc = "bepipe"
                strCLText = " /c bin\bepipe.exe --script ""import(^" & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.avs^)"" - | bin\lame.exe --decode - - | "
            End If
            If Files(n).strFileExtension = ".ape" Then
                sProc = "ffmpeg"
                strCLText = " /c bin\mac.exe """ & _
                            Files(n).strSourceFile & _
                            """ - -d | bin\ffmpeg -i - -f wav - | bin\lame.exe --decode - - | "
            End If
            ' The encoder flag logic repeats the two-pass branch, so a change to a bitrate
            ' threshold has to be made in both places.
            If Files(n).Prefs.iMusicCodec = 0 Then
                LabelCurProc.Text = "Encoding MP3 audio..."
                ' Appended directly to the decoder chain, so the whole conversion is one cmd.exe
                ' line and one ProcessRunner call.
                strCLText = strCLText + "bin\lame.exe"
                strCFItext = ""
                If Files(n).Prefs.bMusicCBR Then
                    strCFItext = " --cbr -b "
                    strCFItext = strCFItext + CStr(Files(n).Prefs.iMusicBitrate)
                Else
                    If Files(n).Prefs.iMusicBitrate < 320 Then
                        strCFItext = " -V 0"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 225 Then
                        strCFItext = " -V 1"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 193 Then
                        strCFItext = " -V 2"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 177 Then
                        strCFItext = " -V 3"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 165 Then
                        strCFItext = " -V 4"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 130 Then
                        strCFItext = " -V 5"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 115 Then
                        strCFItext = " -V 6"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 100 Then
                        strCFItext = " -V 7"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 85 Then
                        strCFItext = " -V 8"
                    End If
                    If Files(n).Prefs.iMusicBitrate < 65 Then
                        strCFItext = " -V 9"
                    End If
                    strCFItext = strCFItext & " --vbr-new"
                End If
                strCLText = strCLText + strCFItext
                'add metadata from tag
                If Files(n).strArtist <> "" Then
                    strCLText = strCLText + " --ta " + CmdArg(Files(n).strArtist)
                End If
                If Files(n).strTitle <> "" Then
                    strCLText = strCLText + " --tt " + CmdArg(Files(n).strTitle)
                End If
                If Files(n).strAlbum <> "" Then
                    strCLText = strCLText + " --tl " + CmdArg(Files(n).strAlbum)
                End If
                If Files(n).iTrackNumber <> Nothing Then
                    strCLText = strCLText + " --tn """ + CStr(Files(n).iTrackNumber) + """"
                End If
                strCLText = strCLText + " --add-id3v2"
                'encode to file
                strCLText = strCLText + " - """ + _
                            Files(n).Prefs.strTempPath & _
                            "\temp.mp3"""
                sCommand = "cmd.exe" & strCLText
                DebugCommand(sCommand)
                ProcessRunner("cmd.exe", strCLText)
                If Not IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.mp3") Then
                    oDebug.WriteLine("lame didn't encode mp3")
                    MsgBox("lame didn't encode mp3")
                Else
                    ' Gain is applied only when iMusicNormal is 2, after encoding, so it works on
                    ' the finished MP3 rather than on PCM. The /d value is an offset from
                    ' mp3gain's 89 dB reference, e.g. iMusicNormalDb 92 gives "/d 3". /r applies
                    ' track gain and /k keeps it from clipping.
                    If Files(n).Prefs.iMusicNormal = 2 AndAlso
                       Files(n).Prefs.iMusicCodec = 0 Then
                        sProc = "mp3gain"
                        strCLText = " /r /d " & _
                                    CStr(Files(n).Prefs.iMusicNormalDb - 89) & _
                                    " /k """ & _
                                    Files(n).Prefs.strTempPath & _
                                    "\temp.mp3"""
                        DebugCommand("bin\mp3gain.exe" & strCLText)
                        ProcessRunner("bin\mp3gain.exe", strCLText)

                    End If
                    ' The copy comes after mp3gain, so the output gets the adjusted file.
                    If Files(n).Prefs.bMusicRename AndAlso
                       Files(n).strArtist <> "" AndAlso
                       Files(n).strTitle <> "" Then
                        'rename with tag info
                        strMP3name = Files(n).strArtist & " - "
                        If Files(n).iTrackNumber > 0 Then
                            strMP3name = strMP3name & Files(n).iTrackNumber & " - "
                        End If
                        strMP3name = FileNameArg(strMP3name & Files(n).strTitle) & ".mp3"
                        FileCopy( _
                            Files(n).Prefs.strTempPath & "\temp.mp3", _
                            Files(n).Prefs.strOutPath & "\" & strMP3name)
                    Else
                        'output filename
                        FileCopy( _
                            Files(n).Prefs.strTempPath & "\temp.mp3", _
                            Files(n).Prefs.strOutPath & "\" & _
                            Files(n).strOutFile & ".mp3")
                    End If
                End If
            Else
                ' Unlike the MP3 branch, this increment happens before encoding, whether or not it
                ' succeeds.
                ProgressFile.Increment(1)
                If Files(n).Prefs.iMusicCodec = 1 Then
                    LabelCurProc.Text = "Encoding LC-AAC audio..."
                End If
                If Files(n).Prefs.iMusicCodec = 2 Then
                    LabelCurProc.Text = "Encoding HE-AAC audio..."
                End If
                If Files(n).Prefs.iMusicCodec = 3 Then
                    LabelCurProc.Text = "Encoding HE-AACv2 audio..."
                End If
                ' The quoted encoder path follows the " - | " already at the end of the decoder
                ' chain, so the encoder reads the WAV from stdin.
                strCLText = strCLText + """" & NeroEnc & """ "
                strCBRtext = ""
                If Files(n).Prefs.bMusicCBR Then
                    If Files(n).Prefs.iMusicCodec = 1 Then
                        strCBRtext = "-cbr " & _
                                    CStr(Files(n).Prefs.iMusicBitrate) & _
                                    "000 -lc"
                    End If
                    If Files(n).Prefs.iMusicCodec = 2 Then
                        strCBRtext = "-cbr " & _
                                    CStr(Files(n).Prefs.iMusicBitrate) & _
                                    "000 -he"
                    End If
                    If Files(n).Prefs.iMusicCodec = 3 Then
                        strCBRtext = "-cbr " & _
                                    CStr(Files(n).Prefs.iMusicBitrate) & _
                                    "000 -hev2"
                    End If
                Else
                    If Files(n).Prefs.iMusicCodec = 1 Then
                        If Files(n).Prefs.iMusicBitrate < 320 Then
                            strCBRtext = "-q 0.78"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 270 Then
                            strCBRtext = "-q 0.75"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 230 Then
                            strCBRtext = "-q 0.66"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 200 Then
                            strCBRtext = "-q 0.57"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 170 Then
                            strCBRtext = "-q 0.50"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 145 Then
                            strCBRtext = "-q 0.46"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 130 Then
                            strCBRtext = "-q 0.42"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 113 Then
                            strCBRtext = "-q 0.39"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 97 Then
                            strCBRtext = "-q 0.35"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 81 Then
                            strCBRtext = "-q 0.17 -lc"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 65 Then
                            strCBRtext = "-q 0.15 -lc"
                        End If
                    End If
                    If Files(n).Prefs.iMusicCodec = 2 Then
                        If Files(n).Prefs.iMusicBitrate < 320 Then
                            strCBRtext = "-q 0.55 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 113 Then
                            strCBRtext = "-q 0.45 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 97 Then
                            strCBRtext = "-q 0.4 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 81 Then
                            strCBRtext = "-q 0.31 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 65 Then
                            strCBRtext = "-q 0.25 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 57 Then
                            strCBRtext = "-q 0.225 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 49 Then
                            strCBRtext = "-q 0.2 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 41 Then
                            strCBRtext = "-q 0.15 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 33 Then
                            strCBRtext = "-q 0.125 -he"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 25 Then
                            strCBRtext = "-q 0.085 -he"
                        End If
                    End If
                    If Files(n).Prefs.iMusicCodec = 3 Then
                        If Files(n).Prefs.iMusicBitrate < 320 Then
                            strCBRtext = "-q 0.42 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 49 Then
                            strCBRtext = "-q 0.35 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 41 Then
                            strCBRtext = "-q 0.26 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 33 Then
                            strCBRtext = "-q 0.2 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 25 Then
                            strCBRtext = "-q 0.15 -hev2"
                        End If
                        If Files(n).Prefs.iMusicBitrate < 17 Then
                            strCBRtext = "-q 0.09 -hev2"
                        End If
                    End If
                End If
                ' Same encoder tail as the two-pass branch: ignore the piped header length, read
                ' stdin, write temp.m4a.
                strCLText = strCLText & _
                            strCBRtext & _
                            " -ignorelength -if - -of """ & _
                            Files(n).Prefs.strTempPath & _
                            "\temp.m4a"""
                sCommand = "cmd.exe" & strCLText
                DebugCommand(sCommand)
                ProcessRunner("cmd.exe", strCLText)
                If Not IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") Then
                    oDebug.WriteLine("neroaacenc didn't decode aac")
                    MsgBox("neroaacenc didn't decode aac")
                End If
                ProgressFile.Increment(1)
                ' Tagging runs before aacgain, and both work on temp.m4a before it is copied out.
                If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.m4a") Then
                    strCLText = " """ & _
                                Files(n).Prefs.strTempPath & _
                                "\temp.m4a"""
                    If Files(n).strArtist <> "" Then
                        strCLText = strCLText & " -a " & _
                                    QuoteArg(Files(n).strArtist)
                    End If
                    If Files(n).strTitle <> "" Then
                        strCLText = strCLText & " -s " & _
                                    QuoteArg(Files(n).strTitle)
                    End If
                    If Files(n).strAlbum <> "" Then
                        strCLText = strCLText & " -A " & _
                                    QuoteArg(Files(n).strAlbum)
                    End If
                    If Files(n).iTrackNumber <> Nothing Then
                        strCLText = strCLText & " -t """ & _
                                    CStr(Files(n).iTrackNumber) & _
                                    """"
                    End If
                    sCommand = "bin\mp4tags.exe" & strCLText
                    DebugCommand(sCommand)
                    ProcessRunner("bin\mp4tags.exe", strCLText)

                    ' Gain is added only for LC-AAC (codec 1). HE and HEv2 output gets no gain
                    ' step even when iMusicNormal is 2. The /d offset is computed as for mp3gain.
                    If Files(n).Prefs.iMusicNormal = 2 AndAlso
                       Files(n).Prefs.iMusicCodec = 1 Then
                        sProc = "aacgain"
                        strCLText = " /r /d " & _
                                    CStr(Files(n).Prefs.iMusicNormalDb - 89) & _
                                    " /k """ & _
                                    Files(n).Prefs.strTempPath & _
                                    "\temp.m4a"""
                        DebugCommand("bin\aacgain.exe" & strCLText)
                        ProcessRunner("bin\aacgain.exe", strCLText)
                    End If

                    If Files(n).Prefs.bMusicRename AndAlso
                       Files(n).strArtist <> "" AndAlso
                       Files(n).strTitle <> "" Then
                        'rename with tag info
                        strM4Aname = Files(n).strArtist & " - "
                        If Files(n).iTrackNumber > 0 Then
                            strM4Aname = strM4Aname & Files(n).iTrackNumber & " - "
                        End If
                        strM4Aname = FileNameArg(strM4Aname & Files(n).strTitle) & ".m4a"
                        ' Output naming follows the same artist, track and title rule as the other
                        ' branches.
                        FileCopier( _
                            Files(n).Prefs.strTempPath & "\temp.m4a", _
                            Files(n).Prefs.strOutPath & "\" & strM4Aname)
                    Else
                        'output filename
                        FileCopier( _
                            Files(n).Prefs.strTempPath & "\temp.m4a", _
                            Files(n).Prefs.strOutPath & "\" & _
                            Files(n).strOutFile & ".m4a")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps a value in double quotes so a program splitting its command line by the usual Windows
    ''' rules gets it back as one argument. Backslashes are counted, not copied at once. A run of
    ''' backslashes before a quote is doubled plus one, so the quote stays literal. A run before any
    ''' other character is copied unchanged. A run at the end is doubled so it cannot escape the
    ''' closing quote. Example: a\"b becomes "a\\\"b", C:\dir\ becomes "C:\dir\\", and an empty
    ''' string becomes "".
    ''' </summary>
    Private Shared Function QuoteArg(ByVal sValue As String) As String
        Dim sb As New StringBuilder("""")
        Dim iSlashes As Integer = 0
        For Each c As Char In sValue
            If c = "\"c Then
                iSlashes += 1
                Continue For
            End If
            If c = """"c Then
                ' With one pending backslash this writes three: two that stand for the one
                ' backslash, then one that escapes the quote.
                sb.Append("\"c, iSlashes * 2 + 1)
            Else
                sb.Append("\"c, iSlashes)
            End If
            sb.Append(c)
            iSlashes = 0
        Next
        ' Trailing backslashes, e.g. from a value ending in a folder separator, are doubled only
        ' here, just before the closing quote.
        sb.Append("\"c, iSlashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A name made from tags, with the characters Windows allows in no file name (path separators
    ''' among them) made dashes, so the file stays in the output folder.
    ''' </summary>
    Private Shared Function FileNameArg(ByVal sValue As String) As String
        ' Each of the nine characters is replaced in turn. Nothing else is changed, so spaces and
        ' the " - " separators stay.
        For Each c As Char In "\/:*?""<>|"
            sValue = sValue.Replace(c, "-"c)
        Next
        Return sValue
    End Function

    ''' <summary>
    ''' Makes a tag value safe for a cmd.exe line. All double quotes are removed so cmd.exe's view
    ''' of where quoted text starts and ends matches QuoteArg's. The text is split at each % and
    ''' every piece is quoted on its own. The pieces are joined with ^%, which sits outside the
    ''' quotes, where cmd.exe takes ^ as an escape and passes a plain %. Example: 100% Pure becomes
    ''' "100"^%" Pure", and the program receives 100% Pure.
    ''' </summary>
    Private Shared Function CmdArg(ByVal sValue As String) As String
        Dim sParts() As String = Replace(sValue, """", "").Split("%"c)
        For i As Integer = 0 To sParts.Length - 1
            sParts(i) = QuoteArg(sParts(i))
        Next
        ' With no % in the value there is one piece, and the result is just QuoteArg of the value
        ' without its double quotes.
        Return String.Join("^%", sParts)
    End Function
End Class
