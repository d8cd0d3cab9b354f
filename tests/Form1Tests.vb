<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each job through Form1 as the program joins it, on small layout files in a temp folder.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' Three tabs A, B, C, plus an element whose attribute holds the escaped text &amp;lt;, so the
    ''' tests can check that the escape survives both loading and saving.
    ''' </summary>
    Const Master As String = "<layout v=""1""><tabs><tab name=""A"" /><tab name=""B"" /><tab name=""C"" /></tabs><empty x=""a&lt;b"" /></layout>"
    ''' <summary>
    ''' xUnit creates a new class instance for each test, so each test gets its own random temp
    ''' folder.
    ''' </summary>
    Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Private Function WriteFile(ByVal name As String, ByVal text As String) As String
        WriteFile = Path.Combine(dir, name)
        File.WriteAllText(WriteFile, text)
    End Function

    ''' <summary>
    ''' Mirrors the command-line startup: it fills the master, new and result boxes, then calls
    ''' LoadFiles. The master file is rewritten on every call.
    ''' </summary>
    Private Function Loaded(ByVal second As String) As Form1
        Dim f As New Form1
        f.txtMaster.Text = WriteFile("master.xml", Master)
        f.txtNew.Text = WriteFile("new.xml", second)
        f.txtMergeFile.Text = Path.Combine(dir, "result.xml")
        f.LoadFiles()
        Return f
    End Function

    ''' <summary>Raises DragEnter and DragDrop on trv as a drop of node on destination does.</summary>
    Private Sub Drop(ByVal trv As TreeView, ByVal node As TreeNode, ByVal destination As TreeNode)
        ' DragEventArgs carries screen coordinates, so a point two pixels inside the destination
        ' node is converted from tree coordinates.
        Dim p As Point = trv.PointToScreen(New Point(destination.Bounds.X + 2, destination.Bounds.Y + 2))
        Dim e As New DragEventArgs(New DataObject(node), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.None)
        For Each name As String In {"OnDragEnter", "OnDragDrop"}
            ' OnDragEnter and OnDragDrop are protected members of Control, so reflection raises
            ' them. Both share one args object, so an Effect set on enter is still there at the
            ' drop.
            GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(trv, {e})
        Next
        ' The drag handlers must have accepted the drop as a move.
        Assert.Equal(DragDropEffects.Move, e.Effect)
    End Sub

    <Fact>
    Public Sub Load_FillsBothTreesWithStartTagsCollapsed()
        Dim f As Form1 = Loaded("<tab name=""N""><field id=""1"" /></tab>")
        Dim root As TreeNode = f.trvMaster.Nodes(0)
        Assert.Equal("<layout v=""1"">", root.Text)
        Assert.Equal("<tab name=""B"" />", root.Nodes(0).Nodes(1).Text)
        Assert.Equal("<empty x=""a&lt;b"" />", root.Nodes(1).Text)
        Assert.Equal("<field id=""1"" />", f.trvNew.Nodes(0).Nodes(0).Text)
        Assert.False(root.IsExpanded)
        Assert.False(f.trvNew.Nodes(0).IsExpanded)
    End Sub

    <Fact>
    Public Sub DragDrop_MovesNodeWithSubtreeOnlyBetweenTrees()
        Dim f As Form1 = Loaded("<tab name=""N""><field id=""1"" /></tab>")
        ' The form is shown and the root expanded at 74, so the tabs node has real on-screen
        ' bounds to aim at.
        f.Show()
        Dim root As TreeNode = f.trvMaster.Nodes(0)
        root.Expand()
        Drop(f.trvMaster, f.trvNew.Nodes(0), root.Nodes(0))
        ' A node dropped on the tabs node becomes its last child, index 3 after A, B and C, and
        ' keeps its own subtree.
        Dim moved As TreeNode = root.Nodes(0).Nodes(3)
        Assert.Equal("<tab name=""N"">", moved.Text)
        Assert.Equal("<field id=""1"" />", moved.Nodes(0).Text)
        Assert.Equal(Color.Red, moved.BackColor)
        Assert.Equal(0, f.trvNew.Nodes.Count)

        Drop(f.trvMaster, root.Nodes(1), root.Nodes(0))
        Assert.Equal(2, root.Nodes.Count)
        Assert.Equal(4, root.Nodes(0).Nodes.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub Save_WritesMasterTreeAsBigEndianUtf16Xml()
        Dim f As Form1 = Loaded("<tab name=""Tools &amp; More""><field id=""1"" /></tab>")
        ' The name is passed unescaped, while the second file stores it as &amp;. Position 4
        ' appends after C.
        f.MergeRightToLeft("Tools & More", 4, False)
        ' The result file is first filled with 1000 bytes. If the save left any of them behind,
        ' the XML load at 101 would fail.
        WriteFile("result.xml", New String("x"c, 1000))
        f.SaveNewXml(True)

        Dim bytes() As Byte = File.ReadAllBytes(f.txtMergeFile.Text)
        ' The first two bytes are the FE FF byte order mark of big-endian UTF-16.
        Dim text As String = System.Text.Encoding.BigEndianUnicode.GetString(bytes, 2, bytes.Length - 2)
        Assert.Equal({CByte(&HFE), CByte(&HFF)}, bytes.Take(2))
        Assert.StartsWith("<?xml version=""1.0"" encoding=""utf-16""?>" & Environment.NewLine & "<layout v=""1"">", text)
        Assert.Contains("<empty x=""a&lt;b"" />", text)
        Dim doc As New XmlDocument
        doc.Load(f.txtMergeFile.Text)
        Assert.Equal("1", doc.SelectSingleNode("/layout/@v").Value)
        Assert.Equal("Tools & More", doc.SelectSingleNode("/layout/tabs/tab[4]/@name").Value)
        Assert.Equal("1", doc.SelectSingleNode("/layout/tabs/tab[4]/field/@id").Value)
        Assert.Equal("a<b", doc.SelectSingleNode("/layout/empty/@x").Value)
    End Sub

    ''' <summary>Tabs A, B, C; the second layout's root is tab strName, marked with a "+".</summary>
    <Theory>
    <InlineData("N", 2, False, "A,N+,B,C")>
    <InlineData("N", 4, False, "A,B,C,N+")>
    <InlineData("B", 1, False, "A,B,C")>
    <InlineData("B", 1, True, "B+,A,C")>
    Public Sub Merge_InsertsAtPositionAndReplacesOnlyWhenForced(ByVal strName As String, ByVal intPosition As Integer, ByVal blnForce As Boolean, ByVal expected As String)
        Dim f As Form1 = Loaded("<tab name=""" & strName & """ new=""1"" />")
        ' The position counts tabs from 1, so 2 places N before B. An existing B is replaced only
        ' when forced. In that case the forced row gives B+ at position 1, followed by A and C.
        f.MergeRightToLeft(strName, intPosition, blnForce)
        Dim tabs As New List(Of String)
        For Each tn As TreeNode In f.trvMaster.Nodes(0).Nodes(0).Nodes
            ' Mid takes character 12, the first letter of the name after <tab name=", so the tab
            ' names must be one letter long.
            tabs.Add(Mid(tn.Text, 12, 1) & If(tn.Text.Contains("new"), "+", ""))
        Next
        Assert.Equal(expected, String.Join(",", tabs))
    End Sub

    <Fact>
    Public Sub CommandLine_MergesTabAndSavesWithoutWindow()
        Dim result As String = Path.Combine(dir, "result.xml")
        ' Mono consumes the assembly path, so the program receives six arguments and takes its
        ' windowless path at startup. An XML comment is placed inside tabs, yet Tools must still
        ' end up between A and B.
        Dim args As String = String.Format("""{0}"" ""{1}"" ""{2}"" ""{3}"" Tools 2 True", GetType(Form1).Assembly.Location,
            WriteFile("master.xml", Master.Replace("<tabs>", "<tabs><!-- A, B, C -->")), WriteFile("new.xml", "<tab name=""Tools"" />"), result)
        ' The startup handler cancels the run after saving, so the process is expected to exit
        ' within 60 seconds.
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", args) With {.UseShellExecute = False})
        Assert.True(p.WaitForExit(60000))
        Dim doc As New XmlDocument
        doc.Load(result)
        Dim names As New List(Of String)
        For Each at As XmlAttribute In doc.SelectNodes("/layout/tabs/tab/@name")
            names.Add(at.Value)
        Next
        Assert.Equal("A,Tools,B,C", String.Join(",", names))
    End Sub
End Class
