Imports AzureDevOps
Imports Xunit

' Runs frmMain as the program does, against the stand-in server, and closes each error dialog
' it shows, keeping its text.
Public Class Tests
    ''' <summary>
    ''' Reaches the private and protected instance members used below: dialog fields and the
    ''' controls' On... handlers.
    ''' </summary>
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    ''' <summary>
    ''' Shared, so the server starts once, before the first test instance is made, and every test
    ''' uses the same organization address.
    ''' </summary>
    Private Shared ReadOnly organization As String = StartServer()
    ''' <summary>
    ''' The same folder ObjectBrowser passes to each editor as its cache.
    ''' </summary>
    Private ReadOnly cache As String = IO.Path.Combine(AzDOCommon.Utilities.GetDorvoZaAppRootFolder(), "BrowserCache")
    Private ReadOnly dialogs As New List(Of String)
    Private maximized As Boolean = False
    ''' <summary>
    ''' Ticks run inside a modal box's message loop too, so an error box is closed and recorded
    ''' instead of blocking the test.
    ''' </summary>
    Private WithEvents closer As New Timer With {.Interval = 50}

    Private Shared Function StartServer() As String
        Dim data As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "azdo-data")).FullName
        ' The second line keeps both words as its name because the server splits each line only
        ' once; the third line's id differs from the first only in case.
        IO.File.WriteAllLines(IO.Path.Combine(data, "org.txt"), {"p1 Alpha", "p2 Beta Gamma", "P1 Alpha again"})
        ' Binding port 0 makes the system pick a free port; the probe is stopped at once so the
        ' server can listen on it.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As String = CType(probe.LocalEndpoint, Net.IPEndPoint).Port.ToString()
        probe.Stop()
        ' The server loops forever, so it runs on a background thread that ends with the test
        ' process; the sleep gives it time to start listening.
        Call New Threading.Thread(Sub() Program.Main({port, data})) With {.IsBackground = True}.Start()
        Threading.Thread.Sleep(500)
        Return "http://127.0.0.1:" & port & "/org"
    End Function

    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) Not TypeOf x Is frmMain).ToList()
            ' Joins the dialog's private string fields so tests can search its text; fields that
            ' aren't strings come out empty.
            dialogs.Add(String.Join(" ", f.GetType().GetFields(Hidden).Select(Function(x) TryCast(x.GetValue(f), String))))
            f.Close()
        Next
    End Sub

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' Pumps messages so awaits, timers and form events run on this thread while waiting; after
        ' ten seconds the assert fails the test rather than hanging it.
        Do Until condition() OrElse watch.ElapsedMilliseconds > 10000
            Application.DoEvents()
        Loop
        Assert.True(condition())
    End Sub

    Private Shared Sub Raise(target As Control, handler As String, e As EventArgs)
        target.GetType().GetMethod(handler, Hidden).Invoke(target, {e})
    End Sub

    Private Function Open(org As String, Optional splitter As String = "263") As frmMain
        ' Set before frmMain is made, since ObjectBrowser reads Organization in its constructor;
        ' an empty organization loads nothing.
        AzureDevOps.My.Settings.Organization = org
        AzureDevOps.My.Settings.Splitter = splitter
        closer.Start()
        Dim form As New frmMain()
        ' Runs after frmMain's own Load work; a window manager may report the state only later.
        AddHandler form.Load, Sub() maximized = form.WindowState = FormWindowState.Maximized
        AddHandler form.Disposed, Sub() closer.Dispose()
        form.Show()
        WaitFor(Function() maximized AndAlso Not form.timerPostOpen.Enabled)
        Return form
    End Function

    Private Shared Function Tree(form As frmMain) As TreeView
        ' The browser is the left panel's first control; its TreeView is found by type.
        Return form.SplitContainer.Panel1.Controls(0).Controls.OfType(Of TreeView).Single()
    End Function

    Private Shared Sub OpenProject(form As frmMain, name As String)
        WaitFor(Function() Tree(form).Nodes.Count > 0)
        ' Calling the protected OnNodeMouseDoubleClick raises NodeMouseDoubleClick, which
        ' ObjectBrowser turns into OpenEditor.
        Raise(Tree(form), "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(Tree(form).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = name), MouseButtons.Left, 2, 0, 0))
        Assert.StartsWith(form.ttc.SelectedTab.Text, name)
    End Sub

    <Fact>
    Public Sub WindowOpensMaximizedWithBrowserAndKeepsSplitter()
        Using form As frmMain = Open("", "300")
            Assert.IsType(Of AzDOCommon.ObjectBrowser)(form.SplitContainer.Panel1.Controls(0))
            Assert.Equal(300, form.SplitContainer.SplitterDistance)
            form.SplitContainer.SplitterDistance = 350
            form.Close()
            ' Closing must write the moved splitter back to the setting as text.
            Assert.Equal("350", AzureDevOps.My.Settings.Splitter)
        End Using
    End Sub

    <Fact>
    Public Sub NonNumericSplitterShowsDialog()
        Using form As frmMain = Open("", "wide")
            WaitFor(Function() dialogs.Count = 1)
            Assert.Contains("Failed to initialize form.", dialogs(0))
        End Using
    End Sub

    <Fact>
    Public Sub ListsProjectsAndOpensEditorOnUrlAndCache()
        If IO.Directory.Exists(cache) Then IO.Directory.Delete(cache, True)
        Using form As frmMain = Open(organization)
            OpenProject(form, "Beta Gamma")
            ' Names keep the data file's order.
            Assert.Equal({"Alpha", "Beta Gamma", "Alpha again"}, Tree(form).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' The tab page's first control hosts the editor as its own first control.
            Dim editor As Control = form.ttc.SelectedTab.Controls(0).Controls(0)
            WaitFor(Function() editor.Controls.Count = 1)
            Assert.IsType(Of AzDOCommon.ObjectEditorChromium)(editor)
            Assert.Equal(organization & "/Beta%20Gamma", editor.Controls(0).Text)
            Assert.True(IO.Directory.Exists(cache))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownOrganizationLeavesTreeEmpty()
        ' The appended x names an organization with no data file, so the server answers 404 and
        ' the download throws.
        Using form As frmMain = Open(organization & "x")
            WaitFor(Function() dialogs.Count = 1)
            Assert.Contains("Failed to load projects.", dialogs(0))
            Assert.Empty(Tree(form).Nodes)
        End Using
    End Sub

    <Fact>
    Public Sub SameIdInOtherCaseSelectsTabAndClosedTabOpensAnew()
        Using form As frmMain = Open(organization)
            OpenProject(form, "Alpha")
            Dim first As TabPage = form.ttc.SelectedTab
            OpenProject(form, "Beta Gamma")
            OpenProject(form, "Alpha again")
            ' Alpha again has id P1, yet it selects the tab opened for p1 and adds none, so tabs
            ' are expected to match ids regardless of case.
            Assert.Same(first, form.ttc.SelectedTab)
            Assert.Equal(2, form.ttc.TabCount)
            Dim header = form.ttc.GetTabRect(0)
            ' A middle click two pixels inside the first header makes ToolTabControl remove that
            ' tab.
            Raise(form.ttc, "OnMouseUp", New MouseEventArgs(MouseButtons.Middle, 1, header.X + 2, header.Y + 2, 0))
            Assert.Equal(1, form.ttc.TabCount)
            OpenProject(form, "Alpha")
            ' Once closed, the same id must open a fresh tab page.
            Assert.NotSame(first, form.ttc.SelectedTab)
        End Using
    End Sub

    <Fact>
    Public Sub FailingEditorSetupShowsDialogAndKeepsTab()
        If IO.Directory.Exists(cache) Then IO.Directory.Delete(cache, True)
        ' A file at the cache path makes the editor's CreateDirectory throw.
        IO.File.WriteAllText(cache, "")
        Try
            ' Taking the message from the same call keeps the check independent of the system's
            ' wording.
            Dim expected As String = Assert.ThrowsAny(Of Exception)(Sub() IO.Directory.CreateDirectory(cache)).Message
            Using form As frmMain = Open(organization)
                OpenProject(form, "Alpha")
                WaitFor(Function() dialogs.Count = 1)
                Assert.Contains("Failed to initialize browser window.", dialogs(0))
                Assert.Contains(expected, dialogs(0))
                Assert.Equal(1, form.ttc.TabCount)
            End Using
        Finally
            ' Removes the file so later tests can create the cache folder.
            IO.File.Delete(cache)
        End Try
    End Sub
End Class
