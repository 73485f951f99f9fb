Namespace AzDOCommon
    Public Class Utilities
        ' Returns the value of obj's instance property, or defaultValue where obj is Nothing or has
        ' no such property.
        Public Shared Function GetPropertyValueWithDefault(obj As Object, propertyName As String, defaultValue As Object, ignoreCase As Boolean, includeNonPublic As Boolean) As Object
            If obj Is Nothing Then Return defaultValue
            Dim prop As Reflection.PropertyInfo = obj.GetType().GetProperty(propertyName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or
                If(ignoreCase, Reflection.BindingFlags.IgnoreCase, 0) Or If(includeNonPublic, Reflection.BindingFlags.NonPublic, 0))
            If prop Is Nothing Then Return defaultValue
            Return prop.GetValue(obj)
        End Function

        ' The per-user DorvoZa data folder, created when missing.
        Public Shared Function GetDorvoZaAppRootFolder() As String
            Return IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DorvoZa")).FullName
        End Function
    End Class
End Namespace
