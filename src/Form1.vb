Imports System.Xml

''' <summary>
''' Holds the master and the second layout as two TreeViews. Each node's text is the element's start
''' tag, and that text is what gets saved.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' StreamWriter für die Ausgabe des Ergebnis Layout XML-Files
    ''' </summary>
    ''' <remarks></remarks>
    Dim sr As System.IO.StreamWriter

    ''' <summary>
    ''' Button [Load] betätigt so werden die zwei Layout Dateien eingelesen und in zwei TreeViews dargestellt
    ''' </summary>
    ''' <param name="sender">Variable beinhaltet den eigentlichen Sender</param>
    ''' <param name="e">Variable ist vom Format EventArgs</param>
    ''' <remarks></remarks>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        LoadFiles()
    End Sub

    ''' <summary>
    ''' Procedure um die zwei Layout Dateien einzulesen und in zwei TreeViews dargestellt
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadFiles()
        LoadTreeViewFromXmlFile(txtMaster.Text, trvMaster)
        ' LoadTreeViewFromXmlFile ends with ExpandAll, so collapsing here leaves both trees
        ' closed. A failure in the first file does not stop the second from loading.
        trvMaster.CollapseAll()
        LoadTreeViewFromXmlFile(txtNew.Text, trvNew)
        trvNew.CollapseAll()
    End Sub

    ''' <summary>
    ''' Function um Layout Datei einzulesen
    ''' </summary>
    ''' <param name="file_name">Variable beinhaltet den Pfad zur Layout Datei</param>
    ''' <param name="trv">Treeview Steuerleiste wo die Layout Datei dargestellt wird</param>
    ''' <remarks></remarks>
    Private Sub LoadTreeViewFromXmlFile(ByVal file_name As String, ByVal trv As TreeView)
        Try
            Dim doc As New XmlDocument()
            doc.Load(file_name)
            ' The tree is only cleared after Load succeeds, so a file that fails to parse leaves
            ' the previous tree shown.
            trv.Nodes.Clear()

            Dim strDummy As String
            strDummy = doc.DocumentElement.Name
            For Each at As XmlAttribute In doc.DocumentElement.Attributes
                strDummy = strDummy & " " & at.Name & "=" & Chr(34) & ReplacePredefinedXmlEntities(at.Value) & Chr(34)
            Next
            strDummy = "<" & strDummy & ">"
            trv.Nodes.Add(New TreeNode(strDummy))

            Dim node As TreeNode = trv.Nodes(0)

            AddNode(doc.DocumentElement, node)

            trv.ExpandAll()
        Catch ex As XmlException
            MessageBox.Show(ex.Message)
        Catch exgen As Exception
            MessageBox.Show(exgen.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Procedure um Treeview zu Füllen
    ''' </summary>
    ''' <param name="inXmlNode">XmlNode aus dem Layoutdatei File</param>
    ''' <param name="inTreeNode">Treenode zum Darstellung</param>
    ''' <remarks></remarks>
    Private Sub AddNode(ByRef inXmlNode As XmlNode, ByRef inTreeNode As TreeNode)
        Dim xNode As XmlNode
        Dim tNode As TreeNode
        Dim xNodeList As XmlNodeList
        Dim strDummy As String
        If inXmlNode.HasChildNodes Then
            xNodeList = inXmlNode.ChildNodes
            For x As Integer = 0 To xNodeList.Count - 1
                xNode = inXmlNode.ChildNodes(x)
                ' Text, comments and other nodes have no start tag and no attributes, so only
                ' elements get a tree node.
                If xNode.NodeType <> XmlNodeType.Element Then Continue For
                strDummy = xNode.Name
                For Each at As XmlAttribute In xNode.Attributes
                    ' Attribute values are escaped here because SaveNewXml writes the node text
                    ' back as markup with brackets removed and nothing else changed.
                    strDummy = strDummy & " " & at.Name & "=" & Chr(34) & ReplacePredefinedXmlEntities(at.Value) & Chr(34)
                Next

                inTreeNode.Nodes.Add(New TreeNode("<" & strDummy & ">"))
                ' The node just added is the last one, as other nodes before it may have been skipped.
                tNode = inTreeNode.Nodes(inTreeNode.Nodes.Count - 1)
                AddNode(xNode, tNode)
            Next
        Else
            strDummy = inXmlNode.Name
            For Each at As XmlAttribute In inXmlNode.Attributes
                strDummy = strDummy & " " & at.Name & "=" & Chr(34) & ReplacePredefinedXmlEntities(at.Value) & Chr(34)
            Next
            ' For an element without children, the text set by the caller is replaced by the
            ' self-closing form, which saveNode writes back as "<... />".
            inTreeNode.Text = "<" & strDummy & " />"
        End If
    End Sub

    ''' <summary>
    ''' Progress um die Darstellung des Mausdraguand DropEffect  zu steuern
    ''' </summary>
    ''' <param name="sender">Variable beinhaltet den eigentlichen Sender</param>
    ''' <param name="e">Variable ist vom Format ItemDragEventArgs</param>
    ''' <remarks></remarks>
    Private Sub trvNew_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles trvMaster.ItemDrag, trvNew.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Progress um die Darstellung des Mausdraguand DropEffect  zu steuern
    ''' </summary>
    ''' <param name="sender">Variable beinhaltet den eigentlichen Sender</param>
    ''' <param name="e">Variable ist vom Format DragEventArgs</param>
    ''' <remarks></remarks>
    Private Sub trvMaster_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvMaster.DragEnter, trvNew.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Progress um den Drop des Treenode umzusetzen
    ''' </summary>
    ''' <param name="sender">Variable beinhaltet den eigentlichen Sender</param>
    ''' <param name="e">Variable ist vom Format DragEventArgs</param>
    ''' <remarks></remarks>
    Private Sub trvMaster_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvMaster.DragDrop, trvNew.DragDrop
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            Dim trv As TreeView = CType(sender, TreeView)
            Dim destination As TreeNode
            Dim draggedNode As TreeNode
            Dim targetPoint As New Point(e.X, e.Y)
            ' e.X and e.Y are screen coordinates, but GetNodeAt expects client coordinates.
            Dim p As Point = trv.PointToClient(targetPoint)

            destination = trv.GetNodeAt(p)
            draggedNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            draggedNode.BackColor = Color.Red

            ' Drops on empty space or within the same tree are ignored. Only moves between the two
            ' trees change anything.
            If destination Is Nothing OrElse destination.TreeView Is draggedNode.TreeView Then
                Exit Sub
            Else
                ' A TreeNode can belong to only one tree, so a clone of the subtree is added and
                ' the original is removed.
                destination.Nodes.Add(draggedNode.Clone)
                destination.Expand()
                draggedNode.Remove()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Button [Save] betätigt so wird das neue Layout File mit Inhalt erstellt
    ''' </summary>
    ''' <param name="sender">Variable beinhaltet den eigentlichen Sender</param>
    ''' <param name="e">Variable ist vom Format EventArgs</param>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveNewXml(False)
    End Sub

    ''' <summary>
    ''' Procedure um den XML Outputfile aus dem TreeView Master zu generieren
    ''' </summary>
    ''' <param name="blnSilent">Bestimmt ob das Speichern des Layout Files ohne Meldung durchgeführt werden soll</param>
    ''' <remarks></remarks>
    Friend Sub SaveNewXml(ByVal blnSilent As Boolean)
        ' False overwrites an existing file. Big-endian UTF-16 matches the "utf-16" declaration
        ' written next.
        sr = New System.IO.StreamWriter(txtMergeFile.Text, False, System.Text.Encoding.BigEndianUnicode)
        Try
            sr.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-16" & Chr(34) & "?>")
            sr.WriteLine("<" & StripTagBrackets(trvMaster.Nodes(0).Text) & ">")
            ' After loading there is one root, and only its children are written between the opening
            ' and closing root tags.
            For Each node As TreeNode In trvMaster.Nodes
                saveNode(node.Nodes)
            Next
            ' The closing tag name is the first word of the text without the brackets. "<tab
            ' name="x">" gives "tab", and "<tab>" gives "tab>" before the trailing ">" is cut.
            Dim d() As String = trvMaster.Nodes(0).Text.Split(" ")
            Dim a As String = d(0).Substring(1, d(0).Length - 1)
            If a.EndsWith(">") Then a = a.Remove(a.Length - 1, 1)
            sr.WriteLine("</" & StripTagBrackets(a) & ">")
        Finally
            sr.Close()
        End Try
        ' blnSilent lets callers save without a message box.
        If blnSilent = False Then MsgBox(txtMergeFile.Text & " done!")
    End Sub

    ''' <summary>
    ''' Procedure um einen NewXML String zu generieren
    ''' </summary>
    ''' <param name="tnc">TreeNodeCollection mit allen Parent Nodes von der ersten Ebene</param>
    ''' <remarks></remarks>
    Private Sub saveNode(ByVal tnc As System.Windows.Forms.TreeNodeCollection)
        For Each tn As TreeNode In tnc
            If tn.Nodes.Count > 0 Then
                sr.WriteLine("<" & StripTagBrackets(tn.Text) & ">")
                saveNode(tn.Nodes)
                Dim d() As String = tn.Text.Split(" ")
                Dim a As String = d(0).Substring(1, d(0).Length - 1)
                If a.EndsWith(">") Then a = a.Remove(a.Length - 1, 1)
                sr.WriteLine("</" & StripTagBrackets(a) & ">")
            Else
                sr.WriteLine("<" & StripTagBrackets(tn.Text) & " />")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Function um die spitzen Klammern und den abschließenden Schrägstrich vom Text eines Treenodes zu entfernen
    ''' </summary>
    ''' <param name="strText">Variable im Format String, enthält den Text der konvertiert werden soll</param>
    ''' <returns>Text ohne Klammern und ohne führende und abschließende Leerzeichen</returns>
    ''' <remarks></remarks>
    Public Function StripTagBrackets(ByVal strText As String) As String
        ' Strips one "<", one ">" and then one "/", in that order, so "<br />" becomes "br". No
        ' characters are escaped here.
        If strText.StartsWith("<") = True Then strText = strText.Remove(0, 1)
        If strText.EndsWith(">") = True Then strText = strText.Remove(strText.Length - 1, 1)
        If strText.EndsWith("/") = True Then strText = strText.Remove(strText.Length - 1, 1)

        StripTagBrackets = strText.Trim
    End Function

    ''' <summary>
    ''' Function um einen Text, String zu parsen und XML Zeichen zu codieren &<>'"
    ''' </summary>
    ''' <param name="strText">Variable strText vom Format String beinhaltet den umzuwandelnden String</param>
    ''' <returns>Return-Wert vom Format String beinhaltet den umgewandelnden String mit XML Encodierung</returns>
    ''' <remarks></remarks>
    Private Function ReplacePredefinedXmlEntities(ByVal strText As String) As String
        Dim strTemp As String = ""
        For Each c As Char In strText
            ' Each character is replaced on its own, so an "&" produced by a replacement is never
            ' escaped twice. For example, a<b becomes a&lt;b.
            If c.ToString = "&" Then
                strTemp = strTemp & "&amp;"
            ElseIf c.ToString = Chr(34) Then
                strTemp = strTemp & "&quot;"
            ElseIf c.ToString = Chr(39) Then
                strTemp = strTemp & "&apos;"
            ElseIf c.ToString = "<" Then
                strTemp = strTemp & "&lt;"
            ElseIf c.ToString = ">" Then
                strTemp = strTemp & "&gt;"
            Else
                strTemp = strTemp & c
            End If
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Procedure um im TreeView RightToLeft die einzelnen Elemente der Masterlayoutdatei mit den Elementen der zu Integrierenden Datei zu mergen
    ''' </summary>
    ''' <param name="strName">Bereich-Blatt Name - Tab Name der zu integrieren ist</param>
    ''' <param name="intPosition">Die Postion wo die Bereich-Blatt zu integrieren ist</param>
    ''' <param name="blnForce">Ob Integration forciert werden soll oder ob die bereits vorhandene ignoriert werden kann</param>
    ''' <remarks></remarks>
    Friend Sub MergeRightToLeft(ByVal strName As String, ByVal intPosition As Integer, ByVal blnForce As Boolean)
        'Suche Externe Nodes
        Dim externBereichBlatt As TreeNode = Nothing
        For Each tn As TreeNode In trvMaster.Nodes
            SearchNode(tn.Nodes, strName, externBereichBlatt)
        Next

        'Suche Interne Tab Nodes
        Dim internTabNode As TreeNode = Nothing
        For Each tn As TreeNode In trvMaster.Nodes
            SearchTabsNode(tn.Nodes, internTabNode)
        Next

        'Forcieren Variante entfernen von bereits bestehende External Suche
        If (externBereichBlatt IsNot Nothing) And (blnForce) Then
            ' The master must contain a node whose text starts with "<tabs", because internTabNode
            ' is used without a check. Without force, an existing tab of that name leaves the
            ' master unchanged.
            internTabNode.Nodes.Remove(externBereichBlatt)
            externBereichBlatt = Nothing
        End If

        'Einfüge Prozess
        If externBereichBlatt Is Nothing Then
            'Notwendiges externNode array auffüllen
            Dim arrList As New ArrayList
            Dim intcount As Integer = 1
            For Each tn As TreeNode In internTabNode.Nodes
                'Einfügung vor 'position+1' 
                If intcount = intPosition Then
                    ' intPosition is 1-based, and the clone of the second layout's root goes
                    ' before the existing tab at that position. With tabs A, B, C, position 2
                    ' gives A, New, B, C and position 4 gives A, B, C, New. Position 0 or below
                    ' inserts nothing.
                    arrList.Add(trvNew.Nodes(0).Clone)
                End If
                arrList.Add(tn.Clone)
                intcount += 1
            Next

            'Einfügung am Schluss
            If intPosition > internTabNode.Nodes.Count Then
                arrList.Add(trvNew.Nodes(0).Clone)
            End If

            'Alle Nodes in internes Tab Layout entfernen
            While internTabNode.Nodes.Count > 0
                ' The children are removed and re-added so the tabs node ends up in the order
                ' collected in arrList.
                internTabNode.Nodes.RemoveAt(0)
            End While

            'Alle Nodes vom array Variablen Dimension in internes Tabs Layout einfügen
            For Each tn As TreeNode In arrList
                internTabNode.Nodes.Add(tn.Clone)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Procedure um einen Externenode zu suchen
    ''' </summary>
    ''' <param name="tnc">TreeNodeCollection die zu durchsuchen ist</param>
    ''' <param name="strName">Bereich-Blatt Name - Tab Name der gesucht ist</param>
    ''' <param name="result">TreeNode - Parent der gesucht ist</param>
    ''' <remarks></remarks>
    Private Sub SearchNode(ByVal tnc As System.Windows.Forms.TreeNodeCollection, ByVal strName As String, ByRef result As TreeNode)
        For Each tn As TreeNode In tnc
            ' The name is compared without regard to case against the displayed text. Attribute
            ' values in that text were escaped by ReplacePredefinedXmlEntities, so a name
            ' containing & " ' < or > only matches in escaped form. "<tab" also matches "<tabs"
            ' nodes.
            If (tn.Text.StartsWith("<tab")) AndAlso (tn.Text.ToLower.Contains("name=" & Chr(34) & strName.ToLower & Chr(34))) Then
                result = tn
            End If

            ' The search runs in pre-order and the first match wins. A result already set under an
            ' earlier root ends the search at once.
            If Not result Is Nothing Then Exit Sub

            If tn.Nodes.Count > 0 Then SearchNode(tn.Nodes, strName, result)
        Next
    End Sub

    ''' <summary>
    ''' Procedure um einen Internennode zu suchen
    ''' </summary>
    ''' <param name="tnc">TreeNodeCollection die zu durchsuchen ist</param>
    ''' <param name="result">TreeNode - Parent der gesucht ist</param>
    ''' <remarks></remarks>
    Private Sub SearchTabsNode(ByVal tnc As System.Windows.Forms.TreeNodeCollection, ByRef result As TreeNode)
        For Each tn As TreeNode In tnc
            If tn.Text.StartsWith("<tabs") Then
                result = tn
            End If

            ' The first "<tabs" node in document order wins, and later ones are ignored.
            If Not result Is Nothing Then Exit Sub

            If tn.Nodes.Count > 0 Then SearchTabsNode(tn.Nodes, result)
        Next
    End Sub
End Class
