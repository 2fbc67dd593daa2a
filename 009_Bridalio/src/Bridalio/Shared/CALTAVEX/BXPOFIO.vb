Namespace Bridalio.Shared.CALTAVEX
    Public Class BXPOFIO
        ''' <summary>
        ''' True only if the file is a chain of sections that ends exactly at the end of the file.
        ''' Each section has a 2-byte id from the list below and a 4-byte nonzero length, followed
        ''' by that many bytes.
        ''' </summary>
        Public Shared Function IsPOFFile(aPath As String) As Boolean
            ' Array.BinarySearch needs this list sorted in ascending order, so new ids must keep
            ' that order.
            Dim myHeaderDirectories() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 12, 14, 17}

            If Not System.IO.File.Exists(aPath) Then
                Return False
            End If

            Dim myFileStream As New System.IO.FileStream(aPath, IO.FileMode.Open, System.IO.FileAccess.Read)

            Using myFileStream
                Using myFileReader As New System.IO.BinaryReader(myFileStream)
                    If myFileStream.Length <= 6 Then
                        Return False
                    Else
                        Dim myIsPoFFile As Boolean = False

                        Do Until 1 = 0

                            ' More than the 6 header bytes must remain, otherwise the loop stops
                            ' and the result is False.
                            If myFileStream.Position + 6 < myFileStream.Length Then
                                Dim mySectionID As Integer = myFileReader.ReadUInt16()
                                Dim mySectionLEN As UInt32 = myFileReader.ReadUInt32()

                                If Array.BinarySearch(myHeaderDirectories, mySectionID) < 0 Then
                                    Exit Do
                                Else
                                    If mySectionLEN > 0 AndAlso myFileStream.Position + mySectionLEN <= myFileStream.Length Then
                                        'springe in die naechste Section
                                        myFileStream.Seek(mySectionLEN, IO.SeekOrigin.Current)
                                        If myFileStream.Position = myFileStream.Length Then
                                            myIsPoFFile = True
                                            Exit Do
                                        End If
                                    Else
                                        Exit Do
                                    End If
                                End If
                                If myFileStream.Position > myFileStream.Length Then
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        Loop

                        Return myIsPoFFile
                    End If
                End Using
            End Using
        End Function
    End Class
End Namespace
