Imports Bridalio.Progstudio
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing

#Region "BxMcs51ChipManufacturerList"

Namespace Bridalio.Progstudio
	
	''' <summary>
	''' Singleton list of chip manufacturers, with one entry for each microcontroller subfolder that
	''' holds include files.
	''' </summary>
	Public Class BxMcs51ChipManufacturerList
		Inherits List(Of BxMcs51ChipManufacturer)
		
#Region "Members"
		
		Private Shared instance As BxMcs51ChipManufacturerList
		Private _defaultManufacturer As BxMcs51ChipManufacturer
		Private _default8051 As BxMcs51Chip
		Private _default8052 As BxMcs51Chip
		
#End Region
		
#Region "Public Interface"
		
#Region "Properties"
		
        Public Property ProgStudio As BxProgStudio
		
        ''' <summary>
        ''' Creates the one shared instance on the first call and returns that same instance
        ''' afterwards.
        ''' </summary>
        Public Shared Function GetInstance() As BxMcs51ChipManufacturerList
            If BxMcs51ChipManufacturerList.instance Is Nothing Then
                BxMcs51ChipManufacturerList.instance = New BxMcs51ChipManufacturerList
                ' The list is read from the microcontroller folder when it is first used.
                BxMcs51ChipManufacturerList.instance.UpdateChiplist()
            End If
            Return BxMcs51ChipManufacturerList.instance
        End Function
		
#End Region
		
#Region "Constructor"
		
        ''' <summary>
        ''' Private so that GetInstance is the only way to obtain the list.
        ''' </summary>
        Private Sub New()
		End Sub
		
#End Region
		
		Public ReadOnly Property Default8051() As BxMcs51Chip
			Get
                ' Found once in the default manufacturer and then cached. Stays Nothing until a
                ' manufacturer named Intel or 8052 Generic Microcontrollers has been scanned and
                ' holds a chip named C8051.
                If Me._default8051 Is Nothing AndAlso Me._defaultManufacturer IsNot Nothing Then
                    For Each chip In Me._defaultManufacturer
                        If chip.Name = "C8051" Then
                            Me._default8051 = chip
                            Exit For
                        End If
                    Next
                End If
                Return Me._default8051
			End Get
		End Property
		
		Public ReadOnly Property Default8052() As BxMcs51Chip
			Get
                If Me._default8052 Is Nothing AndAlso Not Me._defaultManufacturer Is Nothing Then
                    For Each chip In Me._defaultManufacturer
                        If chip.Name = "C8052" Then
                            Me._default8052 = chip
                            Exit For
                        End If
                    Next
                End If
                Return Me._default8052
			End Get
		End Property
		
		''' <summary>
		''' Reads Images from folder
		''' </summary>
		''' <param name="aFolderPath">Path to folder with images</param>
		''' <returns>Image from folder or nothing</returns>
        Private Function GetImageFromFolder(aFolderPath As String) As Image
			Dim rval As Image
			Dim imageFileName As String
			
			' Only a file named logo.png in the manufacturer folder is used; without it the result
			' is Nothing.
			imageFileName = IO.Path.Combine(aFolderPath, "logo.png")
			
			If IO.File.Exists(imageFileName) Then
				' check file for valid image type
                Try
                    ' try to load image
                    rval = CALTAVEX.BxFileIO.ImageFromFile(imageFileName)
                    ' Logos larger than 200x48 pixels are replaced by the placeholder, as are
                    ' files that fail to load.
                    If rval.Width > 200 OrElse rval.Height > 48 Then
                        rval.Dispose()
                        rval = My.Resources.company_logo_placeholder
                    End If
                Catch ex As Exception
                    rval = My.Resources.company_logo_placeholder
                End Try
			End If
			Return rval
		End Function
		
		Private Function GetPreferredCompanyName(aFolderPath As String) As String
			Dim rval As String
			Dim companyFilename As String
			
            companyFilename = IO.Path.Combine(aFolderPath, "manufacturer")
			rval = String.Empty
			
			If IO.File.Exists(companyFilename) Then
				Dim lstrLines() As String
                Try
                    lstrLines = IO.File.ReadAllLines(companyFilename)
                    For Each line In lstrLines
                        ' If several lines carry the prefix, the last one wins. The rest of the
                        ' line is kept as is.
                        If line.StartsWith("preferred-name:") Then
                            rval = line.Substring("preferred-name:".Length)
                            rval = rval.Replace("{banfirst}", "{ban-first}")
                        End If
                    Next
                Catch ex As Exception
                    ' A read failure is reported, and the folder name is used instead.
                    BxMsgBox.ShowErrorDialog(ProgStudio, "B0X56C : Cannot read %v file %v .", ex.GetType.Name, companyFilename)
                End Try
			End If
			
			' Falls back to the folder name, e.g. a folder ...\Generic gives "Generic".
			If String.IsNullOrEmpty(rval) Then
				rval = IO.Path.GetFileName(aFolderPath)
			End If
			
			Return rval
		End Function
		
		''' <summary>
		''' Scans the folder for includes.
		''' </summary>
		''' <param name="aFolderPath"></param>
        Private Sub TraverseFolder(aFolderPath As String)
            If aFolderPath Is Nothing Then Throw New ArgumentNullException("aFolderPath")
            If Not IO.Directory.Exists(aFolderPath) Then Throw New IO.IOException("Microcontroller directory not found.") ' no microcontroller dir
			
			' test if we have suitable dirs
            Dim lstrIncludeStrings() = IO.Directory.GetFiles(aFolderPath, "*.in?")
			' Folders without include files produce no manufacturer entry.
			If lstrIncludeStrings.Length = 0 Then
				' no includes - do not create new company
				Exit Sub
			End If
			
			Dim lobjIncludeList As New List(Of BxMcs51Chip)
			For Each lstrIncludeFile In lstrIncludeStrings
				' try to find includes inside
				Try
                    ' Chips store a path relative to the microcontroller root, and the +1 drops
                    ' the separator. E.g. root C:\mc and file C:\mc\Intel\a.inc give Intel\a.inc.
                    ' microcontrollerPath must already be set by UpdateChiplist.
                    lobjIncludeList.Add(New BxMcs51Chip(lstrIncludeFile.Substring(Me.microcontrollerPath.Length + 1)))
				Catch ex As Exception
					BxMsgBox.ShowErrorDialog(ProgStudio, "B0X57C : Cannot read %v from file %v.", ex.GetType.Name, lstrIncludeFile)
				End Try
			Next
			
            Dim lImage = Me.GetImageFromFolder(aFolderPath)
            Dim lPreferredCompanyName = Me.GetPreferredCompanyName(aFolderPath)
            Dim lBxMcs51ChipManufacturer As New BxMcs51ChipManufacturer(aFolderPath, lImage, lPreferredCompanyName, lobjIncludeList)
            Me.Add(lBxMcs51ChipManufacturer)
			' If more than one folder matches, the last one scanned becomes the default
			' manufacturer.
			If lBxMcs51ChipManufacturer.ComanyName = "Intel" OrElse
                    lBxMcs51ChipManufacturer.ComanyName = "8052 Generic Microcontrollers" Then
				Me._defaultManufacturer = lBxMcs51ChipManufacturer
			End If
		End Sub
		
        Private microcontrollerPath As String
		
        Public Sub UpdateChiplist()
            ' Rebuilds the list from scratch. Subscribers are notified only after all folders are
            ' scanned.
            Me.Clear()
            Me._defaultManufacturer = Nothing
            Me._default8051 = Nothing
            Me._default8052 = Nothing
            Me.microcontrollerPath = BxProgStudio.GetMicrocontrollerPath()
            ' Include paths of the chips are relative to this folder, so the assembler searches it.
            If Not Bridalio.MCS51.Assembler.BxAssemblerSearchDirs.GetInstance().Contains(Me.microcontrollerPath) Then Bridalio.MCS51.Assembler.BxAssemblerSearchDirs.GetInstance().Add(Me.microcontrollerPath)
            For Each directoryName In System.IO.Directory.GetDirectories(Me.microcontrollerPath)
                Me.TraverseFolder(directoryName)
            Next
            RaiseEvent ChiplistUpdated(Me, EventArgs.Empty)
        End Sub
		
		''' <summary>
		''' Finds a Chip for this file path.
		''' </summary>
		''' <param name="aPath"></param>
		''' <returns>The required Chip</returns>
        Public Function GetChipByIncludePath(aPath As String, useEndsWithMathing As Boolean) As Object
			' Returns the first match in manufacturer order, or Nothing.
			For Each manufacturer In Me
				For Each chip In manufacturer
					If useEndsWithMathing Then
						' Suffix mode lets an absolute path match a chip's relative include path,
						' ignoring case.
						If aPath.EndsWith(chip.IncludeFile, StringComparison.OrdinalIgnoreCase) Then
							Return chip
						End If
					Else
                        If chip.IncludeFile.Equals(aPath, StringComparison.OrdinalIgnoreCase) Then
                            Return chip
                        End If
                    End If
				Next
			Next
            Return Nothing
        End Function
		
		Public Event ChiplistUpdated As EventHandler
		
#End Region
		
	End Class
	
End Namespace

#End Region
