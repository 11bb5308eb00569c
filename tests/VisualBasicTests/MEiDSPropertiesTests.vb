''' <summary>
''' The properties tree is checked by flattening it and then matching each property type's display
''' format, so the order of the nodes does not matter. Collect walks the tree depth-first and adds
''' each node's text before its children's. The test requires the root "\\" to be expanded after
''' opening. It then needs at least one node for each of these: read-only and read/write strings
''' with their lengths, integers shown in decimal with uppercase hex in parentheses, ranged integers
''' and doubles with their minimum and maximum, booleans, and defines with three selections. A
''' container directly under the root must hold another container that has children.
''' </summary>
Public Class MEiDSPropertiesTests
    Private Shared Sub Collect(ByVal nodes As TreeNodeCollection, ByVal texts As List(Of String))
        For Each node As TreeNode In nodes
            texts.Add(node.Text)
            Collect(node.Nodes, texts)
        Next
    End Sub

    <Fact>
    Public Sub TreeShowsEveryPropertyWithItsTypeAccessAndLimits()
        Using window As MEiDSProperties.frmMain = Open(New MEiDSProperties.frmMain())
            Dim tree As TreeView = Find(Of TreeView)(window, "tv1")
            Dim root As TreeNode = tree.Nodes(0)
            Assert.Equal("\\", root.Text)
            Assert.True(root.IsExpanded)
            Dim texts As New List(Of String)
            Collect(tree.Nodes, texts)

            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, "^Name, Read only, Type: String, Value: ""[^""]+"", Length: \d+$"))
            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, ", Read/Write, Type: String, Value: ""[^""]*"", Length: \d+, MaxLength: \d+$"))
            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, ", Read only, Type: Integer, Value: \d+ \(0x[0-9A-F]+\)$"))
            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, ", Read/Write, Type: Integer, Value: \d+ \(0x[0-9A-F]+\), Minimum: \d+, Maximum: \d+$"))
            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, ", Read/Write, Type: Double, Value: [\d.]+, Minimum: [\d.]+, Maximum: [\d.]+$"))
            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, ", Type: Boolean, Value: (True|False)$"))
            Assert.Contains(texts, Function(t) Text.RegularExpressions.Regex.IsMatch(t, ", Type: Define, Value: \w+, Selections: 3 \(\w+, \w+, \w+\)$"))
            ' Containers nest at least two levels below the root.
            Assert.Contains(root.Nodes.Cast(Of TreeNode)(), Function(n) n.Text.EndsWith(" Type: Container") AndAlso
                n.Nodes.Cast(Of TreeNode)().Any(Function(c) c.Text.EndsWith(" Type: Container") AndAlso c.Nodes.Count > 0))
            window.Close()
        End Using
    End Sub
End Class
