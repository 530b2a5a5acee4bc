Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>A tree snapshot populates another tree, also after serializing it.</summary>
Public Class TreeViewDataTests
    <Fact>
    Public Sub Snapshot_PopulatesAnotherTree()
        ' The root's Tag is a string and the folder's Tag a Control; after the binary round trip
        ' the string comes back and the Control tag comes back Nothing.
        Dim source As New TreeView
        Dim root As New MyRemoteDesktop.TreeNode("Connections", 3, 3) With {.Tag = "true"}
        Dim folder As New MyRemoteDesktop.TreeNode("Folder", 0, 0) With {.Tag = New Control()}
        folder.Nodes.Add(New MyRemoteDesktop.TreeNode("Server", 4, 4))
        root.Nodes.Add(folder)
        source.Nodes.Add(root)

        Dim data As New MyTreeView.TreeViewData(source)
        Dim stream As New MemoryStream
        Dim formatter As New BinaryFormatter
        formatter.Serialize(stream, data)
        stream.Position = 0
        Dim copy As MyTreeView.TreeViewData = formatter.Deserialize(stream)

        Dim target As New TreeView
        target.Nodes.Add("old")
        ' PopulateTree replaces the target's nodes, so "old" is gone and one root is left.
        copy.PopulateTree(target)

        Assert.Equal(1, target.Nodes.Count)
        Assert.Equal("true", target.Nodes(0).Tag)
        Assert.Null(target.Nodes(0).Nodes(0).Tag)
        Dim server = target.Nodes(0).Nodes(0).Nodes(0)
        ' Uses the target's own PathSeparator, so the check holds whatever the separator is.
        Assert.Equal("Connections/Folder/Server".Replace("/", target.PathSeparator), server.FullPath)
        Assert.Equal(4, server.ImageIndex)
    End Sub
End Class
