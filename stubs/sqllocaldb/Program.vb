' Stand-in for SQL Server Express LocalDB's sqllocaldb.exe, which can't be had here. Only the two
' verbs that CreateName uses: "c NAME [VERSION]" creates instance NAME, "i" lists the instances, one
' a line. An instance is a folder under SQLLOCALDB_INSTANCES (default: the user's local application
' data) holding its version in the file "version".
Module Program
    Function Main(args As String()) As Integer
        Dim root = Environment.GetEnvironmentVariable("SQLLOCALDB_INSTANCES")
        If String.IsNullOrEmpty(root) Then
            root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "Microsoft SQL Server Local DB", "Instances")
        End If
        Dim verb = If(args.Length > 0, args(0), "")
        If verb = "c" AndAlso args.Length > 1 Then
            ' Without a version, the one this sqllocaldb.exe was built as (the newest installed).
            Dim version = If(args.Length > 2, args(2), Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(2))
            Directory.CreateDirectory(Path.Combine(root, args(1)))
            File.WriteAllText(Path.Combine(root, args(1), "version"), version)
            Console.WriteLine("LocalDB instance ""{0}"" created with version {1}.", args(1), version)
            Return 0
        ElseIf verb = "i" Then
            If Directory.Exists(root) Then
                For Each d In Directory.GetDirectories(root)
                    Console.WriteLine(Path.GetFileName(d))
                Next
            End If
            Return 0
        End If
        Console.Error.WriteLine("Usage: sqllocaldb c NAME [VERSION] | sqllocaldb i")
        Return 1
    End Function
End Module
