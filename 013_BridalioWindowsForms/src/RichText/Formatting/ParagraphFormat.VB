Imports Bridalio.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Global.RichText.Formatting

	#Region "API Interop"

	<StructLayout(LayoutKind.Sequential)> _
	Friend Structure ParagraphFormat
		'how much space the structure uses
		Public Size As Int32
		'Property mask
		Public Mask As Paraformat2Mask
		Public Numbering As Int16
		Public Effects As Int16
		'start indent in twips
		Public StartIndent As Int32
		Public RightIndent As Int32
		'offset number (first indent - left indent)
		Public Offset As Int32
		'paragraph alignment
		Public Alignment As Bridalio.Windows.Forms.BxRichtextboxParagraphAlignment
		Public TabCount As Int16
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public TabStops() As Int32
		Public SpaceBefore As Int32
		Public SpaceAfter As Int32
		'line spacing
		Public LineSpacing As Int32
		Public Style As Int16
		Public LineSpacingRule As Byte
		Public OutlineLevel As Byte
		Public ShadingWeight As Int16
		Public ShadingStyle As Int16
		Public NumberingStart As Int16
		Public NumberingStyle As Int16
		'space between list number and text
		Public NumberingTab As Int16
		Public BorderSpace As Int16
		Public BorderWidth As Int16
		Public Borders As Int16
	End Structure

	#End Region
End Namespace
