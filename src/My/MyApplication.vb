Imports System.IO
Imports System.Reflection
Imports System.Security
Imports System.Security.Permissions

Namespace My

    Partial Class MyApplication


        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles MyBase.Startup

            ' This is registered at startup so that Ionic.Zip can be resolved from the embedded
            ' resource before UnZip first needs it.
            AddHandler AppDomain.CurrentDomain.AssemblyResolve , AddressOf CurrentDomain_AssemblyResolve

        End Sub

        ' The embedded zip library, loaded once.
        Private myAssembly As Assembly

        Private Function CurrentDomain_AssemblyResolve(ByVal sender As Object, _
           ByVal e As System.ResolveEventArgs) As System.Reflection.Assembly
            ' When handling AssemblyResolve event, you can use the stream method.

            Dim buff() As Byte

            If myAssembly Is Nothing Then
                Dim s As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("InstallerCS.Ionic.Zip.dll")

                ReDim buff(s.Length)


                s.Read(buff, 0, s.Length)
                s.Close()

                myAssembly = Assembly.Load(buff)
            End If

            ' Only a resolve for the zip library's own name gets it; any other stays failed.
            If New AssemblyName(e.Name).Name <> myAssembly.GetName().Name Then
                Return Nothing
            End If

            Return myAssembly

        End Function
    End Class
End Namespace
