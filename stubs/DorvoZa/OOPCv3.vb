' Stand-in for the maker's DorvoZa.OOPCv3 library, which can't be had here. The real library
' hosts each control in a child process; this one hosts it in this process, and calls it
' directly by reflection.
Namespace DorvoZa.OOPCv3
    Public Class Controller
        Private Shared lastId As Integer = 0

        ' Runs onReady once, when the form loads.
        Public Sub New(form As Form, onReady As Action)
            AddHandler form.Load, Sub() onReady()
        End Sub

        Public Shared Function GetNextId() As Integer
            Return Threading.Interlocked.Increment(lastId)
        End Function
    End Class

    Public Class RemoteProperty
        Public Name As String, Value As Object, Type As Type

        Public Sub New()
        End Sub

        Public Sub New(name As String, value As Object, type As Type)
            Me.Name = name
            Me.Value = value
            Me.Type = type
        End Sub
    End Class

    Public Class LocalControlHost
        Inherits Control

        Private hosted As Control = Nothing

        ' Creates the control, sets the given properties on it, and answers after the current
        ' message, as a remote host would.
        Public Sub SetupComm(assembly As Reflection.Assembly, form As Form, controlType As Type, properties As RemoteProperty(), onReady As Action)
            hosted = CType(Activator.CreateInstance(controlType), Control)
            For Each p As RemoteProperty In properties
                controlType.GetProperty(p.Name).SetValue(hosted, ValueOf(p))
            Next
            hosted.Dock = DockStyle.Fill
            Controls.Add(hosted)
            form.BeginInvoke(onReady)
        End Sub

        Public Sub CallMethod(name As String, callback As Action(Of String, Boolean, String, String), properties As RemoteProperty())
            Dim result As Object
            Try
                Dim method As Reflection.MethodInfo = hosted.GetType().GetMethod(name)
                result = method.Invoke(hosted, method.GetParameters().Select(Function(p) ValueOf(properties.First(Function(x) x.Name = p.Name))).ToArray())
            Catch ex As Exception
                If TypeOf ex Is Reflection.TargetInvocationException Then ex = ex.InnerException
                Dim tree As String = ex.Message
                Do While ex.InnerException IsNot Nothing
                    ex = ex.InnerException
                    tree &= Environment.NewLine & ex.Message
                Loop
                callback(Nothing, False, tree, ex.StackTrace)
                Return
            End Try
            callback(CStr(result), True, "", "")
        End Sub

        Private Shared Function ValueOf(p As RemoteProperty) As Object
            Return Convert.ChangeType(p.Value, p.Type)
        End Function
    End Class
End Namespace
