' Serves the Microsoft.VisualStudio.OLE.Interop assembly from embedded resource bytes whenever the
' runtime fails to locate it, with the fallback hooked in at application startup.
Namespace My

    Partial Friend Class MyApplication

        Private Sub AppStart(sender As Object, e As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Hooked at startup, so any later failed load in this domain reaches the fallback.
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveAssemblies
        End Sub

        Private Function ResolveAssemblies(sender As Object, e As ResolveEventArgs) As Global.System.Reflection.Assembly
            Dim assemblyName As New Global.System.Reflection.AssemblyName(e.Name)
            If assemblyName.Name = "Microsoft.VisualStudio.OLE.Interop" Then
                Return Global.System.Reflection.Assembly.Load(My.Resources.Microsoft_VisualStudio_OLE_Interop)
            Else
                ' Nothing leaves every other name unresolved by this handler.
                Return Nothing
            End If
        End Function

    End Class

End Namespace
