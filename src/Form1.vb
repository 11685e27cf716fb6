' Detects which SQL Server LocalDB versions are installed and lets the user create an instance for
' one of them. On load, it reads the registry to enable one radio button per installed version and
' stores a version string in that button's Tag. Clicking a radio button shows its Tag in the state
' label. Button1 runs sqllocaldb to create an instance for the checked version and records the
' instance name under "DBV" in config.json. Button2 runs sqllocaldb's info command.
Imports System.Diagnostics.FileVersionInfo
Imports System.IO
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Form1
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim installedVersions = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server Local DB\Installed Versions")
        If installedVersions IsNot Nothing Then
            For Each v In installedVersions.GetSubKeyNames()
                ' Registry subkey names decide which radio buttons become enabled. A version
                ' missing from this list stays disabled.
                Select Case v
                    Case "11.0"
                        R2012.Enabled = True
                    Case "13.0"
                        R2016.Enabled = True
                    Case "14.0"
                        R2017.Enabled = True
                    Case "15.0"
                        R2019.Enabled = True
                    Case "16.0"
                        R2022.Enabled = True
                End Select
                Dim versionKey = installedVersions.OpenSubKey(v)
                If versionKey IsNot Nothing Then
                    Dim instanceApiPath As String = CStr(versionKey.GetValue("InstanceAPIPath"))
                    ' File.Exists returns False for Nothing, so a subkey without InstanceAPIPath
                    ' is skipped and leaves its button's Tag unset.
                    If File.Exists(instanceApiPath) Then
                        Dim filever As String, strver As String
                        filever = GetVersionInfo(instanceApiPath).FileVersion
                        ' Builds a dotted string from fixed positions of FileVersion: characters
                        ' 7–8, then 9, then 11–14, then 17. Mid returns a shorter or empty piece
                        ' when the string is too short.
                        strver = Mid(filever, 7, 2) & "." & Mid(filever, 9, 1) & "." & Mid(filever, 11, 4) & "." & Mid(filever, 17, 1)
                        strver = strver & If(Mid(filever, 18, 1) <> " ", Mid(filever, 18, 1), "")
                        ' The Tag target is chosen by the first four characters of FileVersion,
                        ' not by the subkey name, so "2011" fills R2012.
                        Select Case Mid(filever, 1, 4)
                            Case "2011"
                                R2012.Tag = strver
                            Case "2016"
                                R2016.Tag = strver
                            Case "2017"
                                R2017.Tag = strver
                            Case "2019"
                                R2019.Tag = strver
                            Case "2022"
                                R2022.Tag = strver
                        End Select
                    End If
                    versionKey.Close()
                End If
            Next
            installedVersions.Close()
        End If
        ' At startup the label shows only R2012's version, and only if one was read.
        If R2012.Tag IsNot Nothing Then
            state.Text = "版本号:" & R2012.Tag.ToString()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If MessageBox.Show("是否创建实例？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If
        Dim dbv As String = ""
        Dim ver As String = ""
        ' config.json is looked up in a Temp folder beside the application folder, under its
        ' parent directory.
        Dim strconfig As String = Directory.GetParent(Application.StartupPath).FullName & "\Temp\config.json"
        If Not File.Exists(strconfig) Then
            MessageBox.Show("配置文件没找到。" & vbCrLf & strconfig, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        ' When R2012 is checked, or no button is checked, dbv and ver stay empty. The command then
        ' carries empty arguments, and DBV is written as an empty string.
        If R2012.Checked Then
            dbv = ""
        ElseIf R2016.Checked Then
            dbv = "KBDB2016"
            ver = "13.0"
        ElseIf R2017.Checked Then
            dbv = "KBDB2017"
            ver = "14.0"
        ElseIf R2019.Checked Then
            dbv = "KBDB2019"
            ver = "15.0"
        ElseIf R2022.Checked Then
            dbv = "KBDB2022"
            ver = "16.0"
        End If
        Try
            ' Process.Start does not wait for sqllocaldb to finish. The config is rewritten and
            ' success is reported whatever the command's outcome.
            Process.Start("sqllocaldb.exe", "c " & dbv & " " & ver)
            Dim obj As JObject = CType(JsonConvert.DeserializeObject(File.ReadAllText(strconfig)), JObject)
            ' If the JSON does not parse to an object, the assignment is skipped, but the file is
            ' still rewritten.
            If obj IsNot Nothing Then obj("DBV") = dbv
            File.WriteAllText(strconfig, JsonConvert.SerializeObject(obj))
            MessageBox.Show("创建完成。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Process.Start("sqllocaldb.exe", " i")
    End Sub

    ''' <summary>
    ''' Each radio-button handler shows only a Tag set during load. A button whose DLL version was
    ''' not read leaves the label unchanged.
    ''' </summary>
    Private Sub R2012_Click(sender As Object, e As EventArgs) Handles R2012.Click
        If R2012.Tag IsNot Nothing Then
            state.Text = "版本号:" & R2012.Tag.ToString()
        End If
    End Sub

    Private Sub R2016_Click(sender As Object, e As EventArgs) Handles R2016.Click
        If R2016.Tag IsNot Nothing Then
            state.Text = "版本号:" & R2016.Tag.ToString()
        End If
    End Sub

    Private Sub R2017_Click(sender As Object, e As EventArgs) Handles R2017.Click
        If R2017.Tag IsNot Nothing Then
            state.Text = "版本号:" & R2017.Tag.ToString()
        End If
    End Sub

    Private Sub R2019_Click(sender As Object, e As EventArgs) Handles R2019.Click
        If R2019.Tag IsNot Nothing Then
            state.Text = "版本号:" & R2019.Tag.ToString()
        End If
    End Sub

    Private Sub R2022_Click(sender As Object, e As EventArgs) Handles R2022.Click
        If R2022.Tag IsNot Nothing Then
            state.Text = "版本号:" & R2022.Tag.ToString()
        End If
    End Sub
End Class
