' Writes the AviSynth script temp.avs into the temp folder for the file at index n, using that
' file's settings. Missing target frame rate and size are first filled from the chosen profile.
' The script then loads the source, picking either the DVD path or a loader chosen by file
' extension. After that come trim, crop or borders, color conversion, frame-rate change, resize,
' audio and sharpening filters, subtitles and an optional limiter. The routine updates fields as
' it goes, such as the target height and the source rate, and later lines in the script depend on
' those new values. At the end the finished file is saved again in the system's default encoding.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Xml.Serialization
Imports System.IO

Partial Public Class M3
    Inherits System.Windows.Forms.Form

Partial Public Class File


    ''' <summary>
    ''' The preview flag only affects the non-DVD branch: when it is True, audio conversion,
    ''' resampling, normalizing and FFT denoising are left out. The target rate, width and height
    ''' are filled only when they are zero, so values the user has already set are kept.
    ''' </summary>
    Sub WriteAVS(ByVal preview As Boolean)
        ' Sub-profile 0 takes the HQ settings, 1 takes HF and 2 takes SS. Any other value leaves
        ' the rate at 0.
        If Files(n).Prefs.ivideoFps = 0.0 Then
            If Files(n).Prefs.iMovieSubProf = 0 Then
                Files(n).Prefs.ivideoFps = profiles(Files(n).Prefs.iProfile).cVidHQ.iFps
            End If
            If Files(n).Prefs.iMovieSubProf = 1 Then
                Files(n).Prefs.ivideoFps = profiles(Files(n).Prefs.iProfile).cVidHF.iFps
            End If
            If Files(n).Prefs.iMovieSubProf = 2 Then
                Files(n).Prefs.ivideoFps = profiles(Files(n).Prefs.iProfile).cVidSS.iFps
            End If

        End If
        ' Width is filled the same way as the rate: a zero value is taken from the sub-profile
        ' matching iMovieSubProf.
        If Files(n).Prefs.iVideoResX = 0 Then
            If Files(n).Prefs.iMovieSubProf = 0 Then
                Files(n).Prefs.iVideoResX = profiles(Files(n).Prefs.iProfile).cVidHQ.iResx
            End If
            If Files(n).Prefs.iMovieSubProf = 1 Then
                Files(n).Prefs.iVideoResX = profiles(Files(n).Prefs.iProfile).cVidHF.iResx
            End If
            If Files(n).Prefs.iMovieSubProf = 2 Then
                Files(n).Prefs.iVideoResX = profiles(Files(n).Prefs.iProfile).cVidSS.iResx
            End If

        End If
        ' Height follows the same rule. A later aspect-based step may overwrite it.
        If Files(n).Prefs.iVideoResY = 0 Then
            If Files(n).Prefs.iMovieSubProf = 0 Then
                Files(n).Prefs.iVideoResY = profiles(Files(n).Prefs.iProfile).cVidHQ.iResy
            End If
            If Files(n).Prefs.iMovieSubProf = 1 Then
                Files(n).Prefs.iVideoResY = profiles(Files(n).Prefs.iProfile).cVidHF.iResy
            End If
            If Files(n).Prefs.iMovieSubProf = 2 Then
                Files(n).Prefs.iVideoResY = profiles(Files(n).Prefs.iProfile).cVidSS.iResy
            End If

        End If
        ' Caps the target rate at the source rate, so the rate is never raised. A source rate of 0
        ' means it is unknown, and then the profile rate is kept. The cap goes into this file's own
        ' copy of the settings, which other files may share.
        If fSourceFps < Files(n).Prefs.ivideoFps And fSourceFps > 0.0 Then
            Files(n).Prefs = Files(n).Prefs.Copy()
            Files(n).Prefs.ivideoFps = fSourceFps
        End If
        ' In widescreen mode 3 with a known source aspect, the height comes from the width divided
        ' by the aspect and is then made even. For example, a width of 714 at aspect 2.0 gives
        ' 357, which is lowered to 356.
        If Prefs.iWidescreen = 3 And fSourceAspect > 0.0 Then
            Prefs.iVideoResY = Prefs.iVideoResX / fSourceAspect
            If Prefs.iVideoResY Mod 2 <> 0 Then
                Prefs.iVideoResY -= 1
            End If

        End If
        ' Any existing temp.avs is deleted before AppendText runs, so the script always starts
        ' empty and never adds to an older one.
        ChDir(Homedir)
        If IO.File.Exists(Files(n).Prefs.strTempPath & "\temp.avs") Then Kill(Files(n).Prefs.strTempPath & "\temp.avs")
        Dim avsw As TextWriter = IO.File.AppendText(Files(n).Prefs.strTempPath & "\temp.avs")




        ' DVD sources read the d2v index and audio already extracted to the dvd subfolder of the
        ' temp path.
        If Files(n).bIsDVD Then
            ' Runs before the crop lines further down, which read iCropH, iCropHl and iCropVl.
            ComputeCrops()

            avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DGDecode.dll"")")
            avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\NicAudio.dll"")")
            If Files(n).DVD.bUseSubs Then avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\VSfilter.dll"")")
            If Files(n).Prefs.bFFT Then avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\FFT3dGPU.dll"")")
            ' With audio, the clips are kept in the variables video and audio and joined later.
            ' Without audio, the source becomes the script's implicit last clip, and the later
            ' filters act on it.
            If Files(n).bHasAudio = True Then
                avsw.WriteLine("video = Mpeg2Source(""" & Files(n).Prefs.strTempPath & "\dvd\VTS_01.d2v"")")

                ' The extension test takes the last 4 characters to match ".wav" and the last 5 to
                ' match ".lpcm". Either kind is read by wavsource.
                If LCase(Mid$(DVD.strAudioFileName, DVD.strAudioFileName.Length - 3)) = ".wav" Or LCase(Mid$(DVD.strAudioFileName, DVD.strAudioFileName.Length - 4)) = ".lpcm" Then
                    avsw.WriteLine("audio = wavsource(""" & Files(n).DVD.strAudioFileName & """ )")
                Else
                    ' AC3 audio is decoded straight from the extracted file, unless bAC3wav says a
                    ' two-channel WAV version was already made.
                    If Not Files(n).DVD.bAC3wav Then
                        avsw.WriteLine("audio = nicAc3Source(""" & Files(n).DVD.strAudioFileName & """, 2)")
                    Else
                        avsw.WriteLine("audio = wavsource(""" & Files(n).Prefs.strTempPath & "\dvd\2chac3.wav"")")
                    End If

                End If
            Else
                avsw.WriteLine("Mpeg2Source(""" & Files(n).Prefs.strTempPath & "\dvd\VTS_01.d2v"")")
            End If
            If Files(n).Prefs.bNormal = True And Files(n).bHasAudio Then
                avsw.WriteLine("audio = normalize(audio)")

            End If
            ' Corrects the frame to square pixels while keeping the source width. For example, 720
            ' / (16/9) gives 405, which is lowered to the even 404.
            Dim iHeight As Integer = Files(n).iSourceWidth / Files(n).fSourceAspect
            If iHeight Mod 2 <> 0 Then
                iHeight -= 1
            End If
            If Files(n).bHasAudio Then
                avsw.WriteLine("video = BilinearResize(video," & Files(n).iSourceWidth & "," & iHeight & ")")
                avsw.WriteLine("audiodub(video, audio)")
            Else
                avsw.WriteLine("BilinearResize(" & Files(n).iSourceWidth & "," & iHeight & ")")
            End If


            ' The delay is stored in milliseconds and AviSynth expects seconds, so -250 becomes
            ' -0.25 (rounded to 3 decimals).
            If Files(n).DVD.iAudioDelay <> 0 Then
                Dim strAudDelay As String
                Dim DelayAud As Decimal = Files(n).DVD.iAudioDelay / 1000.0
                DelayAud = Decimal.Round(DelayAud, 3)

                strAudDelay = DelayAud
                ' Converting the Decimal to text uses the current culture. A comma separator, as
                ' in "-0,25", is rewritten to "-0.25" because the script needs a dot.
                If InStr(strAudDelay, ",") <> 0 Then
                    Dim a As String() = Split(strAudDelay, ",")
                    strAudDelay = a(0) + "." + a(1)
                End If
                avsw.WriteLine("DelayAudio(" & strAudDelay & ")")
            End If
            ' Trimming happens only when the start is after 0 and the end is after the start.
            ' Seconds are multiplied by the source rate and rounded to frames. For example, 10 s
            ' to 20 s at 29.97 fps gives Trim(300,599).
            If TrimVid.TrimStart > 0 And TrimVid.TrimEnd > TrimVid.TrimStart Then
                Dim iTrimStartF As Integer = TrimVid.TrimStart * fSourceFps
                Dim iTrimEndF As Integer = TrimVid.TrimEnd * fSourceFps
                avsw.WriteLine("Trim(" & iTrimStartF & "," & iTrimEndF & ")")
            End If

            ' Mode 0 crops iCropH pixels off the left and right. Mode 1 instead adds borders at
            ' the top and bottom of three quarters of iCropH, so 40 gives 30.
            If Prefs.iWidescreen < 2 And iCropH > 0 Then
                If Prefs.iWidescreen = 0 Then
                    avsw.WriteLine("Crop(" & iCropH & ", 0, -" & iCropH & ", 0)")
                End If
                If Prefs.iWidescreen = 1 Then
                    avsw.WriteLine("Addborders(0, " & Convert.ToInt16(iCropH * 0.75) & ", 0, " & Convert.ToInt16(iCropH * 0.75) & ")")
                End If
            End If
            ' Mode 2 crops all four sides, using iCropHl horizontally and iCropVl vertically.
            If Prefs.iWidescreen = 2 And iCropHl > 0 Then
                avsw.WriteLine("Crop(" & iCropHl & ", " & iCropVl & ", -" & iCropHl & ", -" & iCropVl & ")")
            End If

            'Post Cropping Filters Go Below

            avsw.WriteLine("ConvertToYUY2()")
            ' Turning the Double into text follows the culture, so a comma is replaced with a dot
            ' before the value goes into the script.
            Dim strMovieFPS As String = Files(n).Prefs.ivideoFps
            If InStr(strMovieFPS, ",") <> 0 Then
                Dim a As String() = Split(strMovieFPS, ",")
                strMovieFPS = a(0) + "." + a(1)
            End If

            ' When the target rate is at most two thirds of the source, ChangeFPS drops frames;
            ' otherwise ConvertFPS blends them. At a 29.97 source, 15 fps gives 22.5 ≤ 29.97, so
            ' ChangeFPS is used. 25 fps gives 37.5 > 29.97, so ConvertFPS is used.
            If Files(n).Prefs.ivideoFps <> fSourceFps Then

                If (Files(n).Prefs.ivideoFps * 1.5) <= fSourceFps Then
                    avsw.WriteLine("ChangeFPS(" & strMovieFPS & ")")
                Else
                    avsw.WriteLine("ConvertFPS(" & strMovieFPS & ")")
                End If

            End If
            ' The final size comes from Prefs, including any height worked out from the aspect
            ' earlier.
            avsw.WriteLine("LanczosResize(" & Prefs.iVideoResX & "," & Prefs.iVideoResY & ")")
            ' Channel mode 1 keeps only the left channel and 2 keeps only the right. 0 keeps both.
            If Prefs.iVideoAudChan > 0 And bHasAudio = True And strFileExtension <> ".wma" Then
                If Prefs.iVideoAudChan = 1 Then
                    avsw.WriteLine("GetLeftChannel()")
                End If
                If Prefs.iVideoAudChan = 2 Then
                    avsw.WriteLine("GetRightChannel()")
                End If

            End If
            If strFileExtension = ".wmv" Or strFileExtension = ".mov" Or strFileExtension = ".mp4" Then
                avsw.WriteLine("ConvertAudioTo16bit()")
            End If
            ' Any sample rate below 44 leads to resampling to 44100 Hz.
            If iSourceAudSamplerate < 44 And strFileExtension <> ".wma" Then
                avsw.WriteLine("ResampleAudio(44100)")
            End If

            ' Uses the FFT3dGPU plugin loaded near the top of this branch.
            If Files(n).Prefs.bFFT Then
                avsw.WriteLine("FFT3dgpu(sigma = 2.0, beta = 1.2, sharpen=0.5)")
            End If
            ' Sharpen strength is a percentage, so 35 becomes Sharpen(0.35). The comma fix is the
            ' same as for the delay.
            If Prefs.iVidSharpen <> 0 Then
                Dim fSharpAmount As Double = Prefs.iVidSharpen / 100.0
                Dim strSharpAmount As String = fSharpAmount
                If InStr(strSharpAmount, ",") <> 0 Then
                    Dim a As String() = Split(strSharpAmount, ",")
                    strSharpAmount = a(0) + "." + a(1)
                End If

                avsw.WriteLine("Sharpen(" & strSharpAmount & ")")

            End If
            ' Needs the VSfilter plugin, which was loaded only when bUseSubs was set.
            If Files(n).DVD.bUseSubs Then avsw.WriteLine("VobSub(""" & Files(n).Prefs.strTempPath & "\dvd\DVDsubs" & """)")
        End If


        ' For files that are not DVDs, the extension decides how the source is loaded. Each loader
        ' leaves the clip either as the implicit last clip or as the result of AudioDub.
        If Not Files(n).bIsDVD Then
            ' When bTranscoded is set, QuickTime-family files are read from tempmov.mov in the
            ' temp path; otherwise the original file is read.
            If strFileExtension = ".mov" Or strFileExtension = ".mp4" Or strFileExtension = ".3gp" Or strFileExtension = ".flv" Or strFileExtension = ".m4v" Then
                Dim strQTpath As String
                If bTranscoded Then strQTpath = Prefs.strTempPath & "\tempmov.mov" Else strQTpath = strSourceFile
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\QTSource.dll"")")
                ' A mono source is opened three times. Two of these copies go into mergechannels
                ' to make a two-channel track, which is then dubbed onto the video. AviSynth names
                ' ignore case, so Left refers to left.
                If Files(n).iSourceAudChannels = 1 Then
                    avsw.WriteLine("video = QTInput(""" & strQTpath & """, audio = true, color = 1)")
                    avsw.WriteLine("left = QTInput(""" & strQTpath & """, audio = true, color = 1)")
                    avsw.WriteLine("right = QTInput(""" & strQTpath & """, audio = true, color = 1)")
                    avsw.WriteLine("audio = mergechannels(Left, Right)")
                    avsw.WriteLine("audiodub(video, audio)")
                Else
                    avsw.WriteLine("QTInput(""" & strQTpath & """, audio = true, color = 1)")
                End If

            End If

            ' These formats are forced to 29.97 fps. Setting fSourceFps to 30 afterwards changes
            ' the trim frame numbers and the frame-rate comparison below.
            If strFileExtension = ".wmv" Or strFileExtension = ".rmvb" Or strFileExtension = ".rv" Or strFileExtension = ".rm" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DirectShowSource.dll"")")
                avsw.WriteLine("DirectShowSource(""" & strSourceFile & """, fps=29.97, convertfps=true)")
                fSourceFps = 30.00
            End If
            ' bCoded records whether the audio still has to come from DirectShow. MPEG audio turns
            ' audio off, and AC3 audio is replaced by the demuxed tempmpg.ac3. Any other codec
            ' loads video and audio together.
            If strFileExtension = ".avi" Or strFileExtension = ".divx" Then
                Dim bCoded As Boolean
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DirectShowSource.dll"")")
                bCoded = True
                If InStr(LCase(strSourceAudCodec), "mpeg") Then
                    avsw.WriteLine("DirectShowSource(""" & strSourceFile & """, audio=false, fps=" & strSourceFps & ", convertfps=true)")
                    bCoded = False
                End If
                If InStr(LCase(strSourceAudCodec), "ac3") Then
                    avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\NicAudio.dll"")")
                    avsw.WriteLine("video = DirectShowSource(""" & strSourceFile & """, audio=false, fps=" & strSourceFps & ", convertfps=true)")
                    avsw.WriteLine("audio = nicac3Source(""" & Files(n).Prefs.strTempPath & "\tempmpg.ac3"", 2)")
                    avsw.WriteLine("AudioDub(video, audio)")
                    bCoded = False
                End If
                If bCoded Then
                    avsw.WriteLine("DirectShowSource(""" & strSourceFile & """, fps=" & strSourceFps & ", convertfps=true)")
                End If
            End If
            ' Unless bMPEGdshow is set, MPEG files are read through the d2v index and the demuxed
            ' tempmpg.mpa in the temp path. PCM audio in that file is read with wavSource.
            If strFileExtension = ".mpg" Or strFileExtension = ".mpeg" Or strFileExtension = ".dat" Then
                If bMPEGdshow = False Then
                    avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DGDecode.dll"")")
                    avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\NicAudio.dll"")")
                    avsw.WriteLine("video = Mpeg2Source(""" & Files(n).Prefs.strTempPath & "\tempmpg.d2v"")")
                    If InStr(LCase(strSourceAudCodec), "pcm") Then
                        avsw.WriteLine("audio = wavSource(""" & Files(n).Prefs.strTempPath & "\tempmpg.mpa"")")
                    Else
                        avsw.WriteLine("audio = nicMPASource(""" & Files(n).Prefs.strTempPath & "\tempmpg.mpa"", 2)")
                    End If
                    avsw.WriteLine("AudioDub(video, audio)")
                Else
                    avsw.WriteLine("DirectShowSource(""" & strSourceFile & """, fps=" & strSourceFps & ", convertfps=true)")
                End If
            End If
            If strFileExtension = ".vob" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DGDecode.dll"")")
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\NicAudio.dll"")")
                avsw.WriteLine("video = Mpeg2Source(""" & Files(n).Prefs.strTempPath & "\tempmpg.d2v"")")
                avsw.WriteLine("audio = nicac3Source(""" & Files(n).Prefs.strTempPath & "\tempmpg.ac3"", 2)")
                avsw.WriteLine("AudioDub(video, audio)")
            End If
            ' An audio-only source is finished at this point: the script is closed and the routine
            ' exits. It skips every filter, the limiter and the encoding rewrite at the end.
            If strFileExtension = ".wma" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DirectShowSource.dll"")")
                avsw.WriteLine("DirectShowSource(""" & strSourceFile & """)")
                avsw.Close()
                Exit Sub
            End If
            If strFileExtension = ".dvr-ms" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DirectShowSource.dll"")")

                avsw.WriteLine("DirectShowSource(""" & strSourceFile & """, fps=" & strSourceFps & ", convertfps=true)")
            End If
            ' OGM and MKV sources are read from tracks demuxed earlier: video through DirectShow
            ' and audio as WAV.
            If strFileExtension = ".ogm" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DirectShowSource.dll"")")

                avsw.WriteLine("video = DirectShowSource(""" & strDemuxVidTrack & """, fps=" & strSourceFps & ", convertfps=true)")
                avsw.WriteLine("audio = wavSource(""" & strDemuxAudTrack & """ )")
                avsw.WriteLine("AudioDub(video, audio)")
            End If
            If strFileExtension = ".mkv" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\DirectShowSource.dll"")")

                avsw.WriteLine("video = DirectShowSource(""" & strDemuxVidTrack & """, fps=" & strSourceFps & ", convertfps=true)")
                avsw.WriteLine("audio = wavSource(""" & strDemuxAudTrack & """ )")
                avsw.WriteLine("AudioDub(video, audio)")
            End If


            'Input Filters below This

            If TrimVid.TrimStart > 0 And TrimVid.TrimEnd > TrimVid.TrimStart Then
                Dim iTrimStartF As Integer = TrimVid.TrimStart * fSourceFps
                Dim iTrimEndF As Integer = TrimVid.TrimEnd * fSourceFps
                avsw.WriteLine("Trim(" & iTrimStartF & "," & iTrimEndF & ")")
            End If
            ' Stored pixels narrower than 1.3:1 with a display aspect above 1.3 are stretched to
            ' height × aspect and made even. For example, 720×576 at 16/9 becomes
            ' BilinearResize(1024,576).
            If (iSourceWidth / iSourceHeight) < 1.3 And fSourceAspect > 1.3 Then
                Dim iWFS As Integer = Files(n).iSourceHeight * Files(n).fSourceAspect
                If iWFS Mod 2 <> 0 Then
                    iWFS -= 1
                End If
                avsw.WriteLine("BilinearResize(" & iWFS & "," & Files(n).iSourceHeight & ")")
            End If
            If Prefs.iWidescreen < 2 And iCropH > 0 And strFileExtension <> ".wma" Then
                If Prefs.iWidescreen = 0 Then
                    avsw.WriteLine("Crop(" & iCropH & ", 0, -" & iCropH & ", 0)")
                End If
                If Prefs.iWidescreen = 1 Then
                    Dim iBorder As Integer = Convert.ToInt16(iCropH * 0.75)
                    avsw.WriteLine("Addborders(0, " & iBorder & ", 0, " & iBorder & ")")
                End If
            End If
            If Prefs.iWidescreen = 2 And iCropHl > 0 And strFileExtension <> ".wma" Then
                avsw.WriteLine("Crop(" & iCropHl & ", " & iCropVl & ", -" & iCropHl & ", -" & iCropVl & ")")
            End If

            'Post Cropping Filters Go Below

            avsw.WriteLine("ConvertToYUY2()")
            Dim strMovieFPS As String = Files(n).Prefs.ivideoFps
            If InStr(strMovieFPS, ",") <> 0 Then
                Dim a As String() = Split(strMovieFPS, ",")
                strMovieFPS = a(0) + "." + a(1)
            End If

            If Files(n).Prefs.ivideoFps <> fSourceFps Then

                If (Files(n).Prefs.ivideoFps * 1.5) <= fSourceFps Then
                    avsw.WriteLine("ChangeFPS(" & strMovieFPS & ")")
                Else
                    avsw.WriteLine("ConvertFPS(" & strMovieFPS & ")")
                End If

            End If
            ' Codec 0 limits the height to three quarters of the width, so a 640 width allows at
            ' most 480.
            If Prefs.iVideoCodec = 0 And Prefs.iVideoResY > (Prefs.iVideoResX * 0.75) Then
                Prefs.iVideoResY = Prefs.iVideoResX * 0.75
            End If
            ' If the height is still 0 in mode 3, it comes from the aspect, or, when no aspect is
            ' known, from the source pixel ratio. For example, a 1280×720 source at width 640
            ' gives 360.
            If Prefs.iWidescreen = 3 And Prefs.iVideoResY = 0 Then
                If fSourceAspect > 0.0 Then
                    Prefs.iVideoResY = Prefs.iVideoResX / fSourceAspect
                Else
                    Prefs.iVideoResY = Prefs.iVideoResX / iSourceWidth * iSourceHeight
                End If

            End If
            ' The resize height is always made even in this branch before LanczosResize is
            ' written.
            If Prefs.iVideoResY Mod 2 <> 0 Then
                Prefs.iVideoResY -= 1
            End If

            avsw.WriteLine("LanczosResize(" & Prefs.iVideoResX & "," & Prefs.iVideoResY & ")")
            If Prefs.iVideoAudChan > 0 And bHasAudio = True And strFileExtension <> ".wma" Then
                If Prefs.iVideoAudChan = 1 Then
                    avsw.WriteLine("GetLeftChannel()")
                End If
                If Prefs.iVideoAudChan = 2 Then
                    avsw.WriteLine("GetRightChannel()")
                End If

            End If
            If Not preview Then
                If strFileExtension = ".wmv" Or strFileExtension = ".mov" Or strFileExtension = ".mp4" Then
                    avsw.WriteLine("ConvertAudioTo16bit()")
                    avsw.WriteLine("ResampleAudio(44100)")
                End If

                If iSourceAudSamplerate < 44 And strFileExtension <> ".wma" Then
                    avsw.WriteLine("ResampleAudio(44100)")
                End If

                If Prefs.bNormal And strFileExtension <> ".wma" Then
                    avsw.WriteLine("Normalize()")
                End If
            End If
            If Not preview Then
                If Prefs.bFFT Then
                    avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\FFT3dGPU.dll"")")
                    avsw.WriteLine("FFT3dgpu(sigma = 2.0, beta = 1.2, sharpen = 0.5)")
                End If
            End If
            ' Codec 1 gets YV12 as the last color conversion, after the YUY2 processing above.
            If Prefs.iVideoCodec = 1 Then
                avsw.WriteLine("ConvertToYV12()")
            End If
            If Prefs.iVidSharpen <> 0 Then
                Dim fSharpAmount As Double = Prefs.iVidSharpen / 100.0
                Dim strSharpAmount As String = fSharpAmount
                If InStr(strSharpAmount, ",") <> 0 Then
                    Dim a As String() = Split(strSharpAmount, ",")
                    strSharpAmount = a(0) + "." + a(1)
                End If

                avsw.WriteLine("Sharpen(" & strSharpAmount & ")")

            End If
            ' The subtitle path is lowercased first. An .idx path is passed to vobsub with its
            ' last 4 characters removed; any other file goes to Textsub.
            If Not strSubs = "" Then
                avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\VSfilter.dll"")")
                strSubs = LCase(strSubs)
                If InStr(strSubs, ".idx") <> 0 Then
                    avsw.WriteLine("vobsub(""" & Mid$(strSubs, 1, strSubs.Length - 4) & """)")
                Else

                    avsw.WriteLine("Textsub(""" & strSubs & """)")
                End If
            End If
        End If
        ' The limiter is added for both DVD and non-DVD sources. It converts audio to float,
        ' normalizes it, then limits it.
        If Prefs.bDRC Then
            avsw.WriteLine("LoadPlugin(""" & Homedir & "\Plugins\AudioLimiter.dll"")")
            avsw.WriteLine("convertaudiotofloat()")
            avsw.WriteLine("normalize()")
            avsw.WriteLine("linearlimiter(2)")
        End If
        ' The writer must be closed before the file is read back.
        avsw.Close()
        ' The text is read back and written again with System.Text.Encoding.Default, so the script
        ' is saved in the system's default code page. A failed delete is ignored because
        ' WriteAllText overwrites the file anyway.
        If IO.File.Exists(PrefsAll.strTempPath & "\temp.avs") Then
            Dim strAVS As String
            strAVS = IO.File.ReadAllText(PrefsAll.strTempPath & "\temp.avs")
            Try
                Kill(PrefsAll.strTempPath & "\temp.avs")
            Catch ex As Exception

            End Try
            IO.File.WriteAllText(PrefsAll.strTempPath & "\temp.avs", strAVS, System.Text.Encoding.Default)
        End If


    End Sub

End Class
End Class
