' Drives Form1 as the program builds it, under the LocalDB stand-in of stubs/localdb.sh
' (versions 11.0 and 15.0 installed, sqllocaldb.exe on PATH, instances in SQLLOCALDB_INSTANCES).
Public Class Form1Tests
    Implements IDisposable
    ''' <summary>
    ''' Config sits in a Temp folder under the parent of the startup directory. The constructor
    ''' creates that folder and Dispose deletes the file, so each test starts without config.json.
    ''' </summary>
    Private Shared ReadOnly Config As String = Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "Temp", "config.json")
    ''' <summary>
    ''' This is the folder the sqllocaldb program reads, so the instances it creates can be checked
    ''' here as plain directories.
    ''' </summary>
    Private Shared ReadOnly Instances As String = Environment.GetEnvironmentVariable("SQLLOCALDB_INSTANCES")
    ''' <summary>
    ''' Each subkey under this key is one installed LocalDB version. Tests add and remove a 13.0
    ''' subkey to change the versions Form1 sees.
    ''' </summary>
    Private Const VersionsKey = "SOFTWARE\Microsoft\Microsoft SQL Server Local DB\Installed Versions"

    ''' <summary>
    ''' open, dup and dup2 let List_RunsSqlLocalDbInfo redirect file descriptor 1 itself. A child
    ''' process inherits that descriptor.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function open(path As String, flags As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function dup(fd As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function dup2(fd As Integer, fd2 As Integer) As Integer
    End Function

    Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(Config))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Config)
    End Sub

    ' Clicks the named controls of form in turn and answers each message box with the next of
    ' answers (Cancel once they run out); returns the texts of the message boxes.
    Private Shared Function Click(form As Form, names As String(), ParamArray answers As DialogResult()) As List(Of String)
        Dim messages As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            ' A message box blocks PerformClick, but this Tick still runs on the UI thread inside
            ' the box's modal loop. Setting DialogResult closes a box, so each box is counted
            ' once. After Add, messages.Count is the box's 1-based position: the second box gets
            ' answers(1), or Cancel if answers holds only one entry.
            AddHandler timer.Tick, Sub()
                                       For Each box In Application.OpenForms.OfType(Of Form)().ToArray()
                                           If box IsNot form AndAlso box.Visible AndAlso box.DialogResult = DialogResult.None Then
                                               ' The box's text comes by reflection from the
                                               ' private instance field msgbox_text of its type.
                                               messages.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                                               box.DialogResult = If(messages.Count <= answers.Length, answers(messages.Count - 1), DialogResult.Cancel)
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            For Each name In names
                ' Find searches nested controls, and (0) throws if no control has the name. The
                ' Object type makes PerformClick bind late, so buttons and radio buttons both
                ' work.
                Dim control As Object = form.Controls.Find(name, True)(0)
                control.PerformClick()
            Next
        End Using
        Return messages
    End Function

    ''' <summary>
    ''' Polls every 100 ms for up to 20 seconds, since a separate sqllocaldb process writes the
    ''' files and may finish after the click returns. The condition is checked once more at the end,
    ''' so a late success still counts.
    ''' </summary>
    Private Shared Function Wait(condition As Func(Of Boolean)) As Boolean
        Dim deadline = Now.AddSeconds(20)
        Do Until condition() OrElse Now > deadline
            Threading.Thread.Sleep(100)
        Loop
        Return condition()
    End Function

    <Fact>
    Sub Load_EnablesInstalledVersionsAndShows2012Build()
        ' 13.0 is installed too, but the file its InstanceAPIPath names is missing.
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(VersionsKey & "\13.0")
            key.SetValue("InstanceAPIPath", Path.Combine(Instances, "missing.dll"))
        End Using
        Try
            Using form As New Form1()
                form.Show()
                Dim state = form.Controls.Find("state", True)(0)
                ' The query keeps only the enabled names, in listed order, so the assertion
                ' compares the exact enabled set.
                Assert.Equal({"R2012", "R2016", "R2019"}, From name In {"R2012", "R2016", "R2017", "R2019", "R2022"} Where form.Controls.Find(name, True)(0).Enabled)
                Assert.Equal("版本号:11.0.2100.60", state.Text)
                Click(form, {"R2016"})
                ' R2016 is enabled, yet choosing it leaves the 11.0 build shown.
                Assert.Equal("版本号:11.0.2100.60", state.Text)
            End Using
        Finally
            ' Finally removes the 13.0 entry even when an assertion fails, so it does not reach
            ' later tests.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(VersionsKey & "\13.0")
        End Try
    End Sub

    <Fact>
    Sub Choose_ShowsBuildOfThatVersion()
        Using form As New Form1()
            form.Show()
            Click(form, {"R2019"})
            Assert.Equal("版本号:15.0.2000.5", form.Controls.Find("state", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Sub Create_MakesInstanceAndWritesItsNameAsDbv()
        File.WriteAllText(Config, "{""DBV"":"""",""Server"":""(localdb)""}")
        Dim instance = Path.Combine(Instances, "KBDB2019")
        ' Removing any old instance means the Wait at the end proves a new one was made.
        If Directory.Exists(instance) Then Directory.Delete(instance, True)
        Using form As New Form1()
            form.Show()
            Assert.Equal({"是否创建实例？", "创建完成。"}, Click(form, {"R2019", "Button1"}, DialogResult.Yes, DialogResult.OK))
        End Using
        ' Only DBV changes; Server and the property order must survive.
        Assert.Equal("{""DBV"":""KBDB2019"",""Server"":""(localdb)""}", File.ReadAllText(Config))
        Assert.True(Wait(Function() Directory.Exists(instance)))
        ' 2016 makes a 13.0 instance, not one of the newest version installed (15.0).
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(VersionsKey & "\13.0").Close()
        Dim version = Path.Combine(Instances, "KBDB2016", "version")
        ' With the old file gone, the Wait below succeeds only on a fresh write of 13.0, not on
        ' sqllocaldb's two-part default.
        If File.Exists(version) Then File.Delete(version)
        Try
            Using form As New Form1()
                form.Show()
                Click(form, {"R2016", "Button1"}, DialogResult.Yes, DialogResult.OK)
            End Using
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(VersionsKey & "\13.0")
        End Try
        Assert.True(Wait(Function() File.Exists(version) AndAlso File.ReadAllText(version) = "13.0"))
    End Sub

    <Fact>
    Sub Create_ErrorPaths_WriteNothing()
        Using form As New Form1()
            form.Show()
            ' Answered No.
            File.WriteAllText(Config, "{""DBV"":""old""}")
            Assert.Equal({"是否创建实例？"}, Click(form, {"Button1"}, DialogResult.No))
            Assert.Equal("{""DBV"":""old""}", File.ReadAllText(Config))
            ' A config.json that is not an object.
            File.WriteAllText(Config, "[1]")
            ' A JSON array instead of an object must give an error as the second message and leave
            ' the file text untouched.
            Dim messages = Click(form, {"Button1"}, DialogResult.Yes, DialogResult.OK)
            Assert.Equal(2, messages.Count)
            Assert.NotEqual("创建完成。", messages(1))
            Assert.Equal("[1]", File.ReadAllText(Config))
            ' No config.json.
            File.Delete(Config)
            messages = Click(form, {"Button1"}, DialogResult.Yes, DialogResult.OK)
            Assert.StartsWith("配置文件没找到。", messages(1))
            ' A missing file must not be created.
            Assert.False(File.Exists(Config))
        End Using
    End Sub

    <Fact>
    Sub List_RunsSqlLocalDbInfo()
        ' Made directly, so "i" lists it without any "c".
        Directory.CreateDirectory(Path.Combine(Instances, "Listed"))
        ' The child writes to this process's standard output: point it at a file meanwhile.
        Dim output = Path.GetTempFileName(), saved = dup(1)
        ' GetTempFileName has already created the file, so open with flags 1, write-only, needs no
        ' create flag. saved keeps the original standard output for restoring.
        dup2(open(output, 1), 1)
        Using form As New Form1()
            form.Show()
            Click(form, {"Button2"})
        End Using
        dup2(saved, 1)
        ' The child kept its own copy of the redirected descriptor, so its output reaches the file
        ' even after restoring.
        Assert.True(Wait(Function() File.ReadAllText(output).Contains("Listed")))
    End Sub
End Class
