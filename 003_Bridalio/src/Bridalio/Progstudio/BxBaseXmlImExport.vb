Imports System.Xml

Namespace Bridalio.Progstudio
Public MustInherit Class BxBaseXmlImExport


	Protected Shared Sub WriteAttribut(ByVal writer As XmlWriter, ByVal name As String, ByVal value As String)
		writer.WriteStartAttribute(name)
		writer.WriteValue(value)
		writer.WriteEndAttribute()
	End Sub

	''' <summary>
	''' Writes a flag as XML writes it, "true" or "false", the form the readers compare with.
	''' </summary>
	Protected Shared Sub WriteAttribut(ByVal writer As XmlWriter, ByVal name As String, ByVal value As Boolean)
		writer.WriteStartAttribute(name)
		writer.WriteValue(value)
		writer.WriteEndAttribute()
	End Sub

	Protected Shared Function ReadAttribut(ByVal reader As XmlReader, ByVal name As String) As String


		' A missing attribute and any failure both return an empty string, so callers cannot tell
		' these apart from an empty value.
		Try
			If reader.MoveToAttribute(name) Then
				Return reader.Value
			End If
		Catch ex As Exception
			' empty
		End Try

		Return String.Empty

	End Function

	Protected Shared Function GetXmlReaderSettings() As XmlReaderSettings

		Dim xmlemptyReaderSettings As New XmlReaderSettings

		' Readers never see comments, whitespace or processing instructions.
		xmlemptyReaderSettings.IgnoreComments = True
		xmlemptyReaderSettings.IgnoreWhitespace = True
		xmlemptyReaderSettings.IgnoreProcessingInstructions = True

		Return xmlemptyReaderSettings
	End Function

End Class
End Namespace
