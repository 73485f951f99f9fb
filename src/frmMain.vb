''' <summary>
''' Main window that shows an object browser in the left split panel and opens editors as closable
''' tabs on the right. Each editor tab holds a LocalControlHost that is linked through the OOPCv3
''' controller to a remote AzDOCommon.ObjectEditorChromium. Opening an editor either reselects its
''' tab or builds a host, records it under both its editor id and a numeric comm id, and then
''' initializes the remote editor. Closing a tab disposes it and drops both records. The splitter
''' position is restored by a one-shot timer after the browser is created, and it is saved when the
''' form closes.
''' </summary>
Public Class frmMain
    Private WithEvents ob As AzDOCommon.ObjectBrowser = Nothing

    Private WithEvents controller As DorvoZa.OOPCv3.Controller = Nothing

    ''' <summary>
    ''' Editor records keyed by editor id, ignoring case. The comm-id map below holds the same
    ''' records; both maps are filled together in ob_OpenEditor and emptied together in
    ''' ttc_TabClosed, so they must stay in step.
    ''' </summary>
    Private editors As Dictionary(Of String, EditorRecord) = Nothing
    Private editorsByComms As Dictionary(Of Integer, EditorRecord) = Nothing

    Private appGuid As String = ""
    Private id As Integer = 0
    Private parentComm As IntPtr = IntPtr.Zero
    Private newParent As IntPtr = IntPtr.Zero
    Private requestedWidth As Integer = 0
    Private requestedHeight As Integer = 0
    Private editorId As String = ""
    Private url As String = ""

    Public Sub New()
        InitializeComponent()
        Try
            ' Reads the Value of the assembly's GuidAttribute, defaulting to an empty string when
            ' the attribute is absent. That empty case makes the next line fail construction.
            appGuid = CStr(AzDOCommon.Utilities.GetPropertyValueWithDefault(System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), False).FirstOrDefault, "Value", "", False, False))
            If appGuid.Length < 1 Then Throw New Exception("Failed to determine application GUID.")
            AzDOCommon.Utilities.GetDorvoZaAppRootFolder()

            editors = New Dictionary(Of String, EditorRecord)(StringComparer.OrdinalIgnoreCase)
            editorsByComms = New Dictionary(Of Integer, EditorRecord)

            Dim panel1 As SplitterPanel = SplitContainer.Panel1

            ' The object browser is built in the callback given to the controller, not inline
            ' here. It is sized to panel1 and anchored on all sides so it resizes with the panel,
            ' and the post-open timer is started last.
            controller = New DorvoZa.OOPCv3.Controller(Me, Sub()
                                                                 ob = New AzDOCommon.ObjectBrowser()
                                                                 ob.Location = New Point(0, 0)
                                                                 ob.Width = panel1.ClientSize.Width
                                                                 ob.Height = panel1.ClientSize.Height
                                                                 ob.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                                                                 panel1.Controls.Add(ob)
                                                                 Me.WindowState = FormWindowState.Maximized
                                                                 ob.Focus()
                                                                 timerPostOpen.Start()
                                                             End Sub)

        Catch ex As Exception
            ' Any setup failure is wrapped and rethrown, so the form cannot be constructed
            ' half-initialized.
            Throw New Exception("Failed to initialize form.", ex)
        End Try
    End Sub

    Private Sub timerPostOpen_Tick(sender As Object, e As EventArgs) Handles timerPostOpen.Tick
        Try
            ' Stopping first makes this a one-shot tick. The setting is stored as a string, so a
            ' non-numeric value makes CInt throw, and that error is reported below.
            timerPostOpen.Stop()
            SplitContainer.SplitterDistance = CInt(My.Settings.Splitter)
        Catch ex As Exception
            DorvoZa.Dialogs.Exception(ex, "Failed to initialize form.", "")
        End Try
    End Sub

    Private Sub ob_OpenEditor(sender As Object, e As AzDOCommon.ObjectBrowserOpenEditorArguments) Handles ob.OpenEditor
        Try
            Dim tp As DorvoZa.ToolTabs.ToolTabPage = Nothing
            ' Reopening an id already open, in any letter case, only reselects its tab and creates
            ' nothing new.
            If editors.ContainsKey(e.Id) Then
                tp = editors(e.Id).TabPage
                ttc.SelectedTab = tp
            Else
                Dim control As New DorvoZa.OOPCv3.LocalControlHost
                control.Dock = DockStyle.Fill
                tp = New DorvoZa.ToolTabs.ToolTabPage(e.Title, New Control() {control})
                tp.Tag = e.Id

                ' Both maps are filled before SetupComm runs. A duplicate key makes Add throw,
                ' which skips creating the tab and reports the error.
                Dim commId As Integer = DorvoZa.OOPCv3.Controller.GetNextId()
                Dim rec As New EditorRecord(e.Id, commId, tp, control)
                editorsByComms.Add(rec.CommId, rec)
                editors.Add(e.Id, rec)

                control.SetupComm(System.Reflection.Assembly.GetExecutingAssembly(), Me, GetType(AzDOCommon.ObjectEditorChromium), New DorvoZa.OOPCv3.RemoteProperty() {},
                         Sub()
                             ' Runs once the host's comm setup completes. It passes the editor id,
                             ' url and cache path to the remote Initialize, and shows a dialog
                             ' built from the remote exception tree and stack trace if that call
                             ' fails.
                             control.CallMethod("Initialize", Sub(returnValue As String, success As Boolean, exceptionMessageTree As String, stackTrace As String)
                                                                  If Not success Then
                                                                      DorvoZa.Dialogs.Exception(New AzDOCommon.CustomException(exceptionMessageTree, stackTrace), "Failed to initialize browser window.", "")
                                                                  End If
                                                              End Sub,
                                                New DorvoZa.OOPCv3.RemoteProperty() {
                                                New DorvoZa.OOPCv3.RemoteProperty("editorId", e.Id, GetType(String)),
                                                New DorvoZa.OOPCv3.RemoteProperty("url", e.Url, GetType(String)),
                                                New DorvoZa.OOPCv3.RemoteProperty("cachePath", e.CachePath, GetType(String))
                                                })
                         End Sub)

                ttc.AddTabPage(tp)
                ttc.SelectedTab = tp
            End If
        Catch ex As Exception
            DorvoZa.Dialogs.Exception(ex, "Failed to open editor.", "")
        End Try
    End Sub

    Private Sub ttc_TabClosed(sender As Object, e As DorvoZa.ToolTabs.ToolTabPageClosedEventArgs) Handles ttc.TabClosed
        Try
            ' An untagged tab falls back to a fresh GUID, which matches no entry, so both maps are
            ' left untouched.
            Dim id As String = Guid.NewGuid.ToString
            If e.TabPage.Tag IsNot Nothing Then id = e.TabPage.Tag.ToString()

            If editors.ContainsKey(id) Then
                Dim rec As EditorRecord = editors(id)
                rec.TabPage.Dispose()
                editors.Remove(id)
                editorsByComms.Remove(rec.CommId)
            End If
        Catch ex As Exception
            DorvoZa.Dialogs.Exception(ex, "Failed to close tab.", "")
        End Try
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Flags the browser that the application is closing. All errors here are swallowed so
            ' saving the splitter never blocks the close.
            If ob IsNot Nothing Then ob.ApplicationClosing = True
            My.Settings.Splitter = CStr(SplitContainer.SplitterDistance)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Immutable bundle tying an editor id and comm id to its tab page and host control, shared by
    ''' both lookup maps.
    ''' </summary>
    Private Class EditorRecord
        Public ReadOnly Property EditorId() As String = ""
        Public ReadOnly Property CommId() As Integer = 0
        Public ReadOnly Property Editor() As Control = Nothing
        Public ReadOnly Property TabPage() As DorvoZa.ToolTabs.ToolTabPage = Nothing

        Public Sub New(editorId As String, editorCommId As Integer, tabPage As DorvoZa.ToolTabs.ToolTabPage, editor As Control)
            Me.EditorId = editorId
            Me.CommId = editorCommId
            Me.TabPage = tabPage
            Me.Editor = editor
        End Sub
    End Class
End Class
