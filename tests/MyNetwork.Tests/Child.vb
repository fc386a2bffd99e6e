Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Windows.Forms

''' <summary>
''' get_profile reads profile.ini beside the running program (Application.StartupPath), so the jobs run
''' in a child process whose program, driver.exe, sits in a temp folder with the part's files, the
''' test's profile.ini and host.xml. The child prints each step the flash window names and each message
''' box (closing it) as "flash: ..." and "message: ...".
''' </summary>
Public Class Child

    Friend Shared Function MakeFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "mynetwork-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim bin As String = Path.GetDirectoryName(GetType(Child).Assembly.Location)
        For Each f As String In Directory.GetFiles(bin)
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' driver.exe: Main(args) returns Child.Run(args).
        Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("driver"), AssemblyBuilderAccess.Save, dir)
        Dim tb As TypeBuilder = ab.DefineDynamicModule("driver", "driver.exe").DefineType("Driver", TypeAttributes.Public)
        Dim main As MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Integer), {GetType(String())})
        Dim il As ILGenerator = main.GetILGenerator()
        il.Emit(OpCodes.Ldarg_0)
        il.Emit(OpCodes.Call, GetType(Child).GetMethod("Run"))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
        ab.Save("driver.exe")
        Return dir
    End Function

    ''' <summary>Writes profile.ini (UTF-16LE, as INIFile reads it) and host.xml, runs the child, returns its output.</summary>
    Friend Shared Function Start(ByVal dir As String, ByVal profileIni As String, ByVal hostXml As String, ByVal ParamArray args() As String) As String
        File.WriteAllText(Path.Combine(dir, "profile.ini"), profileIni.Replace(vbLf, vbCrLf), Text.Encoding.Unicode)
        File.WriteAllText(Path.Combine(dir, "host.xml"), hostXml)
        Dim psi As New ProcessStartInfo("mono", "driver.exe " & String.Join(" ", args))
        psi.WorkingDirectory = dir
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("STANDIN_HOST") = Path.Combine(dir, "host.xml")
        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Replace(vbCr, "")
        End Using
    End Function

    Public Shared Function Run(ByVal args() As String) As Integer
        Dim seen As String = ""
        Dim tick As New Timer With {.Interval = 20}
        AddHandler tick.Tick,
            Sub()
                For Each f As Form In New ArrayList(Application.OpenForms)
                    If TypeOf f Is My_Network.flash AndAlso CType(f, My_Network.flash).strStatus <> seen Then
                        seen = CType(f, My_Network.flash).strStatus
                        Console.WriteLine("flash: " & seen)
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        Console.WriteLine("message: " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                        f.Close()
                    End If
                Next
            End Sub
        tick.Start()
        If args(0) = "profile" Then
            For Each row As DataRow In My_Network.get_profile().Tables("profile").Rows
                Console.WriteLine(String.Join("|", row.ItemArray))
            Next
        Else
            My_Network.active_profile(args(1))
        End If
        Return 0
    End Function

End Class
