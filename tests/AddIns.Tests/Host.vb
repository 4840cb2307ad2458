''' <summary>
''' Runs the Inventor stand-in host with one add-in, as a user starts it, and types the commands.
''' </summary>
Public Module Host
    ' CodeBase, not Location: the xunit console runner shadow-copies the test assembly elsewhere.
    Private ReadOnly OutDir As String = Path.GetDirectoryName(New Uri(GetType(Host).Assembly.CodeBase).LocalPath)

    ''' <summary>
    ''' Returns all that the host printed, its lines joined with vbLf.
    ''' </summary>
    Public Function Run(ByVal AddIn As String, ByVal ParamArray Commands As String()) As String
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(OutDir, "InventorHost.exe") & """ """ & Path.Combine(OutDir, AddIn) & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using p As Diagnostics.Process = Diagnostics.Process.Start(start)
            Dim output As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            p.StandardInput.Write(String.Join(vbLf, Commands) & vbLf)
            p.StandardInput.Close()
            If Not p.WaitForExit(120000) Then p.Kill()
            Return output.Result
        End Using
    End Function
End Module
