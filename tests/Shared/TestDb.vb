' Test helper (tests only, not the program): a fresh database folder made the way the program makes it.
' TestDb.Make() makes a temp folder, calls 007's DBMake.DBNewMake on it (the eight VelvoMexN.icl files and the
' folders in <temp>/VelvoMexDb), then runs FormVelvoMexInit's ButtonInit with MsgA answered Yes (default settings in
' evaluation mode, sections 0000 and X000, the admin 000000, empty tables) and returns the folder <temp>/VelvoMexDb.
' Use it from a part's test project, which compiles that part's own DataArea etc.:
'   <ProjectReference Include="../../007_VelvoMexInit/src/VelvoMexInit.vbproj" />
'   <Compile Include="../Shared/*.vb" Link="Shared/%(Filename)%(Extension)" />
'   DataArea.DBPath = TestDb.Make()
' 007's modules are Friend in VelvoMexInit.exe, so they do not clash with the part's own: they are reached here by
' reflection. Run under a display (xvfb-run) with MONO_IOMAP=all (test.sh sets it). A failing DB step ends the
' process (the program's End).
Imports System.IO
Imports System.Reflection

Public Module TestDb
    Function Make() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "VelvoMexTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim form As New Global.VelvoMexInit.FormVelvoMexInit
        form.GetType().Assembly.GetType("VelvoMexInit.DBMake").GetMethod("DBNewMake").Invoke(Nothing, {dir})
        Using a As New MsgBoxAnswer("Yes", "OK")
            form.GetType().GetMethod("ButtonInit_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
        End Using
        form.Dispose()
        Return Path.Combine(dir, "VelvoMexDb")
    End Function
End Module
