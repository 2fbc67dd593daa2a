Namespace Bridalio.Progstudio
Public Class BxFileNodeSearcher

	Private _result As FileNode
	Private _filename As String
	Private _queueSearchOrigins As TreeNodeCollection

	Private Function DepthFirstSearchRecursed(ByVal queueFirstNode As TreeNodeCollection) As FileNode

		Dim found As Boolean, p As Integer = 0
		Dim foundNode As FileNode = Nothing

		' Stops at the first match. Returns Nothing when nothing matches.
		Do While Not found AndAlso p < queueFirstNode.Count

			Dim bxNode As TreeNode = queueFirstNode(p)

			Dim node As BaseFileSystemNode = TryCast(bxNode, BaseFileSystemNode)

			If Not node Is Nothing Then

				'is this the search node?
				If String.Equals(node.FileSystemPath, _filename, StringComparison.InvariantCultureIgnoreCase) Then
					found = True
					foundNode = DirectCast(queueFirstNode(p), FileNode)
				Else
					Dim fNode As Foldernode = TryCast(node, Foldernode)

					' Prune folders whose path is not a prefix of the search path, since they
					' cannot contain the file. For example, C:\a\b.c skips folder C:\b.
					If Not fNode Is Nothing AndAlso Not _filename.StartsWith(fNode.FileSystemPath, StringComparison.InvariantCultureIgnoreCase) Then
						p += 1
						Continue Do
					End If
				End If
			End If

			' Nodes of other types, and folders on the path, are searched recursively.
			If Not found AndAlso bxNode.Nodes.Count > 0 Then
				foundNode = DepthFirstSearchRecursed(bxNode.Nodes)

				If Not foundNode Is Nothing Then found = True

			End If

			p += 1
		Loop

		Return foundNode
	End Function

	Sub New(ByVal searchPath As String, ByVal searchorigin As TreeNodeCollection)
		_filename = searchPath
		_queueSearchOrigins = searchorigin
	End Sub

	Public ReadOnly Property Result() As FileNode
		Get
			Return _result
		End Get

	End Property

	Public Sub Search()
		_result = DepthFirstSearchRecursed(_queueSearchOrigins)
	End Sub

End Class
End Namespace
