Namespace AzDOCommon
    ''' <summary>
    ''' Carries what a double click gathers: the project id from the node's Tag, its name as title,
    ''' its page address and the shared browser cache folder.
    ''' </summary>
    Public Class ObjectBrowserOpenEditorArguments
        Inherits EventArgs

        Public ReadOnly Property Id As String
        Public ReadOnly Property Title As String
        Public ReadOnly Property Url As String
        Public ReadOnly Property CachePath As String

        Public Sub New(id As String, title As String, url As String, cachePath As String)
            Me.Id = id
            Me.Title = title
            Me.Url = url
            Me.CachePath = cachePath
        End Sub
    End Class

    ' Lists an Azure DevOps organization's projects; a double click on one opens it.
    Public Class ObjectBrowser
        Inherits UserControl

        Public Event OpenEditor As EventHandler(Of ObjectBrowserOpenEditorArguments)

        ' Set when the window closes; a load that finishes after that leaves the tree alone.
        Public Property ApplicationClosing As Boolean = False

        Private WithEvents txtOrganization As New TextBox With {.Dock = DockStyle.Top}
        Private WithEvents tvProjects As New TreeView With {.Dock = DockStyle.Fill}
        ''' <summary>
        ''' The address the tree was last loaded for, with no trailing slash; double clicks build
        ''' page addresses from it, not from the text box, which may have been edited since.
        ''' </summary>
        Private organization As String = ""

        Public Sub New()
            Controls.Add(tvProjects)
            Controls.Add(txtOrganization)
            txtOrganization.Text = My.Settings.Organization
            ' A saved organization loads at once; with an empty setting the tree stays empty until
            ' Enter is pressed.
            If txtOrganization.Text <> "" Then LoadProjects()
        End Sub

        Private Sub txtOrganization_KeyDown(sender As Object, e As KeyEventArgs) Handles txtOrganization.KeyDown
            If e.KeyCode <> Keys.Enter Then Return
            My.Settings.Organization = txtOrganization.Text
            LoadProjects()
        End Sub

        ' Fetches the projects off the UI thread and fills the tree with them.
        Private Async Sub LoadProjects()
            ' Cleared before the request, so a failed load leaves an empty tree rather than the
            ' previous organization's projects.
            tvProjects.Nodes.Clear()
            organization = txtOrganization.Text.TrimEnd("/"c)
            Dim url As String = organization & "/_apis/projects?api-version=7.0"
            Try
                ' The download runs on a pool thread and the Await resumes on the UI thread, so
                ' the tree can be filled after it; an HTTP error such as 404 throws into the
                ' Catch.
                Dim answer As String = Await Task.Run(Function() New Net.WebClient With {.Encoding = System.Text.Encoding.UTF8}.DownloadString(url))
                If ApplicationClosing Then Return
                ' Each entry of value becomes a node with its name as text and its id in Tag;
                ' repeated names or ids are not merged.
                For Each project As Newtonsoft.Json.Linq.JToken In Newtonsoft.Json.Linq.JObject.Parse(answer)("value")
                    tvProjects.Nodes.Add(New TreeNode(CStr(project("name"))) With {.Tag = CStr(project("id"))})
                Next
            Catch ex As Exception
                If Not ApplicationClosing Then DorvoZa.Dialogs.Exception(ex, "Failed to load projects.", "")
            End Try
        End Sub

        Private Sub tvProjects_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvProjects.NodeMouseDoubleClick
            ' The name is escaped into the address, so a project named Beta Gamma opens
            ' organization/Beta%20Gamma.
            RaiseEvent OpenEditor(Me, New ObjectBrowserOpenEditorArguments(CStr(e.Node.Tag), e.Node.Text, organization & "/" & Uri.EscapeDataString(e.Node.Text), IO.Path.Combine(Utilities.GetDorvoZaAppRootFolder(), "BrowserCache")))
        End Sub
    End Class
End Namespace
