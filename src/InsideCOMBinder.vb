''' <summary>
''' Binds each type named in a serialized stream to the assembly of that name already loaded in
''' the process, so that a file written by another add-on deserializes into the types the host has
''' loaded, whatever their version.
''' </summary>
Public Class InsideCOMBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim shortName As String = New System.Reflection.AssemblyName(assemblyName).Name
        For Each loaded As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            If loaded.GetName().Name = shortName Then
                Dim found As Type = loaded.GetType(typeName)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Type.GetType(typeName & ", " & assemblyName)
    End Function
End Class
