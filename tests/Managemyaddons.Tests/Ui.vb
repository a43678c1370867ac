Imports System.Threading

''' <summary>
''' Runs the program's code on one thread with a message loop, as the program runs it, and starts
''' the program once, as a user would: on a copy of the sample game folder, with a language and a
''' game folder already chosen, so that no dialog waits for a user.
''' </summary>
Friend Module Ui
    Private host As Control
    Friend AppName As String
    Friend GameFolder As String
    Friend ProgramFolder As String = Path.GetDirectoryName(GetType(Ui).Assembly.Location) & Path.DirectorySeparatorChar
    Private dialogsAnswered As Integer
    Private dialogFill As Action(Of Form)
    Private ReadOnly dialogsSeen As New List(Of Form)

    Friend ReadOnly Property Forms() As Manage_my_addons.My.MyProject.MyForms
        Get
            Return Manage_my_addons.My.MyProject.Forms
        End Get
    End Property

    Friend ReadOnly Property Main() As MainForm
        Get
            Return Forms.MainForm
        End Get
    End Property

    ''' <summary>
    ''' Runs work on the program's thread; a dialog left waiting for a user fails the test.
    ''' </summary>
    Friend Sub Run(ByVal work As Action)
        SyncLock GetType(Ui)
            If host Is Nothing Then StartProgram()
        End SyncLock
        Try
            Invoke(work)
        Finally
            ' Each test starts from the default columns.
            Invoke(Sub() ShowColumns("AddonName", "Folder", "Interface", "Deps", "ReDeps"))
        End Try
    End Sub

    Private Sub Invoke(ByVal work As Action)
        Dim failure As Exception = Nothing
        Dim done As IAsyncResult = host.BeginInvoke(New MethodInvoker(Sub()
                                                                          Try
                                                                              work()
                                                                          Catch ex As Exception
                                                                              failure = ex
                                                                          End Try
                                                                      End Sub))
        If Not done.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("A dialog waits for a user.")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Runs work on the program's thread and, on each dialog it shows, runs fill, then clicks the
    ''' button captioned answer; returns how many were answered.
    ''' </summary>
    Friend Function Answering(ByVal answer As String, ByVal work As Action, Optional ByVal fill As Action(Of Form) = Nothing) As Integer
        Dim count As Integer
        Run(Sub()
                Dim clicker As New Windows.Forms.Timer With {.Interval = 300}
                AddHandler clicker.Tick, AddressOf ClickAnswer
                clicker.Tag = answer
                dialogsAnswered = 0
                dialogsSeen.Clear()
                dialogFill = fill
                clicker.Start()
                Try
                    work()
                Finally
                    clicker.Stop()
                    count = dialogsAnswered
                End Try
            End Sub)
        Return count
    End Function

    Private Sub ClickAnswer(ByVal sender As Object, ByVal e As EventArgs)
        Dim answer As String = CStr(CType(sender, Windows.Forms.Timer).Tag)
        For Each box As Form In Application.OpenForms
            If box.Modal AndAlso Not dialogsSeen.Contains(box) Then
                dialogsSeen.Add(box)
                ' Answered after the tick: Mono's timer does not tick while its handler runs, so a
                ' dialog that the answer opens would wait.
                box.BeginInvoke(New MethodInvoker(Sub()
                                                      If dialogFill IsNot Nothing Then dialogFill(box)
                                                      For Each button As Control In box.Controls
                                                          If TypeOf button Is Button AndAlso button.Text.Replace("&", "") = answer Then
                                                              dialogsAnswered += 1
                                                              CType(button, Button).PerformClick()
                                                              Exit For
                                                          End If
                                                      Next
                                                  End Sub))
                Return
            End If
        Next
    End Sub

    Private Sub StartProgram()
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                     host = New Control
                                     host.CreateControl()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
        ' The message loop ends with the run, rather than being aborted.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() host.Invoke(New MethodInvoker(AddressOf Application.ExitThread))
        host.Invoke(New MethodInvoker(Sub()
                                          AppName = Manage_my_addons.My.MyProject.Application.Info.AssemblyName
                                          GameFolder = CopyFolder(Path.Combine(ProgramFolder, "..", "stubs", "SampleGame"))
                                          AddonModule.AppDirectory = ProgramFolder
                                          SaveSetting(AppName, "Settings", "Language", "English.lng")
                                          SaveSetting(AppName, "Settings", "WowPath", GameFolder)
                                          Main.Show()
                                          ' The tests change the game folder themselves; the watcher's own test turns it on.
                                          Main.AddonWatcher.EnableRaisingEvents = False
                                      End Sub))
    End Sub

    ''' <summary>
    ''' Clicks the first link in the info box that reads text, as a user does: a mouse press on it.
    ''' </summary>
    Friend Sub ClickLink(ByVal text As String)
        Dim box As AddonInfoBox = Main.InfoBox
        Dim place As Point = box.GetPositionFromCharIndex(box.Text.IndexOf(text) + 1)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
            box, New Object() {New MouseEventArgs(MouseButtons.Left, 1, place.X + 1, place.Y + 1, 0)})
    End Sub

    Friend Function CopyFolder(ByVal source As String) As String
        Dim target As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        FileIO.FileSystem.CopyDirectory(source, target)
        Return target
    End Function

    ''' <summary>
    ''' Shows these columns, stored as the column settings dialog stores them, and draws the list.
    ''' </summary>
    Friend Sub ShowColumns(ByVal ParamArray ids() As String)
        Dim layout As New ColumnManager
        layout.ClearColumns()
        For Each id As String In ids
            layout.AddColumnWithActivation(id, True)
        Next
        layout.SaveColumnSettings()
        AddonModule.LoadAddons()
    End Sub

    Friend Function Cell(ByVal folder As String, ByVal column As String) As ListViewItem.ListViewSubItem
        Dim item As ListViewItem = Main.AddonList.Items(folder)
        Return item.SubItems(Main.AddonList.Columns.IndexOfKey(column))
    End Function

    Friend Function Listed() As List(Of String)
        Dim names As New List(Of String)
        For Each item As ListViewItem In Main.AddonList.Items
            names.Add(item.Name)
        Next
        Return names
    End Function
End Module
