' Stand-in for SQL Server Express LocalDB's sqllocaldb.exe, which can't be had here. Only the two
' verbs that CreateName uses: "c NAME" creates instance NAME, "i" lists the instances, one a line.
' An instance is a folder under SQLLOCALDB_INSTANCES (default: the user's local application data).
Module Program
    Function Main(args As String()) As Integer
        Dim root = Environment.GetEnvironmentVariable("SQLLOCALDB_INSTANCES")
        If String.IsNullOrEmpty(root) Then
            root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "Microsoft SQL Server Local DB", "Instances")
        End If
        Dim verb = If(args.Length > 0, args(0), "")
        If verb = "c" AndAlso args.Length > 1 Then
            Directory.CreateDirectory(Path.Combine(root, args(1)))
            Console.WriteLine("LocalDB instance ""{0}"" created.", args(1))
            Return 0
        ElseIf verb = "i" Then
            If Directory.Exists(root) Then
                For Each d In Directory.GetDirectories(root)
                    Console.WriteLine(Path.GetFileName(d))
                Next
            End If
            Return 0
        End If
        Console.Error.WriteLine("Usage: sqllocaldb c NAME | sqllocaldb i")
        Return 1
    End Function
End Module
