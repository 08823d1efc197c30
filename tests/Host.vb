' Helpers shared by the tests: a prepared user folder, the main form set up as M3_Shown sets it
' up (with this folder as Homedir), media made with ffmpeg, and access to M3's private fields.
' The tests share M3's shared fields, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Public Module Host
    Public Function GetShared(ByVal name As String) As Object
        Return GetType(M3.M3).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function

    Public Sub SetShared(ByVal name As String, ByVal value As Object)
        GetType(M3.M3).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    Public Function NewUserdir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "m3test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        SetShared("Userdir", dir & "\")
        Return dir
    End Function

    ''' <summary>
    ''' The main form after the start-up steps of M3_Shown, on a new user folder with the Nero
    ''' encoder installed; output and temp folders inside it.
    ''' </summary>
    Public Function NewForm() As M3.M3
        Dim dir As String = NewUserdir()
        Directory.CreateDirectory(Path.Combine(dir, "Nero"))
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("M3_STUBS"), "nero", "neroAacEnc.exe"), Path.Combine(dir, "Nero", "neroAacEnc.exe"))
        Return StartForm()
    End Function

    ''' <summary>The main form after the start-up steps, on the current user folder.</summary>
    Public Function StartForm() As M3.M3
        Dim dir As String = CStr(GetShared("Userdir")).TrimEnd("\"c)
        SetShared("Homedir", AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        SetShared("NeroEnc", dir & "\Nero\neroAacEnc.exe")
        SetShared("bPrefsInit", False)
        SetShared("Pn", 0)
        SetShared("Files", Nothing)
        Dim form As New M3.M3
        RunFor(60, Sub()
                       form.createUserDirs()
                       form.InitialiseUI()
                       form.PopulateProfiles()
                       form.InitialisePrefs()
                       SetShared("bPrefsInit", True)
                       form.CheckNero()
                       form.CheckQT()
                       form.checkDVRMStb()
                       form.CheckVobRun()
                       form.TextBoxDest.Text = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName
                       form.TextBoxTemp.Text = Directory.CreateDirectory(Path.Combine(dir, "temp")).FullName
                       form.CheckBoxDest.Checked = False
                       form.UpdatePrefs()
                   End Sub)
        Return form
    End Function

    Public Sub SelectProfile(ByVal form As M3.M3, ByVal name As String)
        form.ComboProfiles.SelectedIndex = form.ComboProfiles.Items.IndexOf(name)
    End Sub

    ''' <summary>Queues files as "Add Files..." does.</summary>
    Public Sub AddFiles(ByVal form As M3.M3, ByVal ParamArray paths() As String)
        Dim files As New List(Of M3.M3.File)
        If GetShared("Files") IsNot Nothing Then files.AddRange(CType(GetShared("Files"), M3.M3.File()))
        For Each p As String In paths
            files.Add(New M3.M3.File(p))
            form.ListBoxFiles.Items.Add(files(files.Count - 1).strFileName)
        Next
        SetShared("Files", files.ToArray())
    End Sub

    ''' <summary>
    ''' Runs a step of the program, failing the test if it does not end in time (a message box left
    ''' open stays on a background thread) or if it throws.
    ''' </summary>
    Public Sub RunFor(ByVal seconds As Integer, ByVal work As Threading.ThreadStart)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              work()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub)
        t.IsBackground = True
        t.Start()
        Assert.True(t.Join(seconds * 1000), "the step did not end in time (a message box may be open)")
        If failure IsNot Nothing Then Throw New Exception("the step failed", failure)
    End Sub

    ''' <summary>
    ''' Waits on its own thread for the next dialog of type T the program shows and hands it to
    ''' answer, which acts as a user would (through OnUI) and checks what it sees.
    ''' </summary>
    Public Sub AnswerDialog(Of T As Form)(ByVal answer As Action(Of T))
        Dim watcher As New Threading.Thread(
            Sub()
                For tries As Integer = 1 To 600
                    Threading.Thread.Sleep(100)
                    For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                        Dim dlg As T = TryCast(Application.OpenForms(i), T)
                        If dlg IsNot Nothing AndAlso dlg.Visible Then
                            ' A dialog that closes itself at once is not the one to answer.
                            Threading.Thread.Sleep(300)
                            If dlg.Visible AndAlso Not dlg.IsDisposed Then
                                answer(dlg)
                                Exit Sub
                            End If
                        End If
                    Next
                Next
            End Sub)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    ''' <summary>Runs a step on the thread of the dialog's window, as its clicks run.</summary>
    Public Sub OnUI(ByVal dlg As Form, ByVal work As Action)
        dlg.Invoke(work)
    End Sub

    ''' <summary>Calls one of M3's event handlers, as a click on a control of the main form does.</summary>
    Public Sub Click(ByVal form As M3.M3, ByVal handler As String)
        GetType(M3.M3).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    ''' <summary>A media file made by ffmpeg from its test sources; args are the output options.</summary>
    Public Function MakeMedia(ByVal name As String, ByVal seconds As Integer, ByVal args As String) As String
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "m3media")).FullName
        Dim target As String = Path.Combine(dir, name)
        If Not File.Exists(target) Then
            Run("ffmpeg", "-v error -y -f lavfi -i testsrc=size=640x480:rate=25:duration=" & seconds & " -f lavfi -i sine=frequency=440:duration=" & seconds & " -ac 2 " & args & " """ & target & """")
        End If
        Return target
    End Function

    ''' <summary>A tone made by ffmpeg; args are the output options (codec, tags).</summary>
    Public Function MakeTone(ByVal name As String, ByVal args As String) As String
        Dim target As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "m3media")).FullName, name)
        If Not File.Exists(target) Then Run("ffmpeg", "-v error -y -f lavfi -i sine=frequency=440:duration=3 -ac 2 " & args & " """ & target & """")
        Return target
    End Function

    ''' <summary>
    ''' The DVD drive stand-in: a disc folder made with ffmpeg, spumux and dvdauthor, holding two
    ''' titles (title sets): 6 s of black 16:9 video with AC3 audio in English (440 Hz) and French
    ''' (880 Hz) and two subtitles, English (a white bar at the bottom) and German (one at the top),
    ''' and 4 s of 4:3 video with MPEG audio in German.
    ''' </summary>
    Public Function MakeDisc() As String
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "m3media", "dvd")).FullName
        If Not File.Exists(Path.Combine(dir, "DISC", "VIDEO_TS", "VIDEO_TS.IFO")) Then
            For Each name As String In {"en", "de"}
                File.WriteAllText(Path.Combine(dir, name & ".xml"), "<subpictures><stream><spu start=""00:00:01.00"" end=""00:00:04.00"" image=""" & name & ".png"" transparent=""000000""/></stream></subpictures>")
            Next
            File.WriteAllText(Path.Combine(dir, "white.rgb"), String.Concat(Enumerable.Repeat("ffffff" & vbLf, 16)))
            File.WriteAllText(Path.Combine(dir, "dvd.xml"), "<dvdauthor dest=""DISC/""><vmgm />" &
                "<titleset><titles><video format=""pal"" aspect=""16:9""/><audio lang=""en""/><audio lang=""fr""/><subpicture lang=""en""/><subpicture lang=""de""/><pgc palette=""white.rgb""><vob file=""t1s.mpg""/></pgc></titles></titleset>" &
                "<titleset><titles><video format=""pal"" aspect=""4:3""/><audio lang=""de""/><pgc><vob file=""t2.mpg""/></pgc></titles></titleset></dvdauthor>")
            Dim bar As String = "ffmpeg -v error -y -f lavfi -i color=c=black:size=720x576 -vf drawbox=x=200:y={0}:w=320:h=40:color=white:t=fill -frames:v 1 {1}.png && "
            Run("sh", "-c ""cd '" & dir & "' && " &
                "ffmpeg -v error -y -f lavfi -i color=c=black:size=720x576:rate=25:duration=6 -f lavfi -i sine=frequency=440:duration=6 -f lavfi -i sine=frequency=880:duration=6 -map 0:v -map 1:a -map 2:a -c:v mpeg2video -b:v 3M -aspect 16:9 -c:a ac3 -ac 2 -ar 48000 -b:a 192k -f dvd t1.mpg && " &
                "ffmpeg -v error -y -f lavfi -i testsrc2=size=720x576:rate=25:duration=4 -f lavfi -i sine=frequency=660:duration=4 -c:v mpeg2video -b:v 3M -aspect 4:3 -c:a mp2 -ar 48000 -f dvd t2.mpg && " &
                String.Format(bar, 480, "en") & String.Format(bar, 40, "de") &
                "spumux -s 0 en.xml < t1.mpg > t1e.mpg 2>/dev/null && spumux -s 1 de.xml < t1e.mpg > t1s.mpg 2>/dev/null && VIDEO_FORMAT=PAL dvdauthor -x dvd.xml >/dev/null 2>&1""")
        End If
        Return Path.Combine(dir, "DISC", "VIDEO_TS")
    End Function

    Public Function Run(ByVal exe As String, ByVal args As String) As String
        Dim psi As New Diagnostics.ProcessStartInfo(exe, args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    ''' <summary>ffprobe's value of one entry, such as "stream=width" of the first video stream.</summary>
    Public Function Probe(ByVal file As String, ByVal entry As String, Optional ByVal stream As String = "v:0") As String
        Return Run("ffprobe", "-v error -select_streams " & stream & " -show_entries " & entry & " -of csv=p=0 """ & file & """").Trim()
    End Function
End Module
