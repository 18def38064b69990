' Stand-in for Windows Explorer, which the program starts as Process.Start("Explorer.exe", folder)
' (btnExploreDirectory / btnExploreDirectoryRemote): a small window listing the folder's files.
Namespace Global.Explorer
    Module Program
        Sub Main(ByVal args As String())
            ' The program writes folders with "\"; a folder with spaces arrives as several arguments.
            Dim folder As String = String.Join(" ", args).Replace("\"c, Path.DirectorySeparatorChar)
            If folder = "" Then folder = Environment.CurrentDirectory
            If Not Directory.Exists(folder) Then
                MessageBox.Show(folder & " is not available.", "Explorer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim list As New ListBox With {.Dock = DockStyle.Fill, .Sorted = True}
            For Each f As String In Directory.GetFiles(folder)
                list.Items.Add(Path.GetFileName(f))
            Next
            Dim window As New Form With {.Text = folder, .Width = 400, .Height = 300}
            window.Controls.Add(list)
            Application.Run(window)
        End Sub
    End Module
End Namespace
