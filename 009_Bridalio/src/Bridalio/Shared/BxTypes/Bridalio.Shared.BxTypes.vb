Namespace Bridalio.Shared.BxTypes
    Public Class BxUsualChipMemorySizes
        Private Shared someSizes As System.Collections.ObjectModel.Collection(Of Integer)

        ''' <summary>
        ''' Built on first access, without locking. Callers get the shared collection itself, so any
        ''' change to it shows in every later read.
        ''' </summary>
        Public Shared ReadOnly Property StandardMemorySizes() As System.Collections.ObjectModel.Collection(Of Integer)
            Get
                If someSizes Is Nothing Then
                    someSizes = New ObjectModel.Collection(Of Integer)

                    FillSomeSizes()
                End If

                Return someSizes
            End Get
        End Property

        Public Shared Sub FillComboBox(ByVal combobox As System.Windows.Forms.ComboBox)
            combobox.Items.Clear()

            Dim s As String
            Dim id As BxIdObject

            ' Each size is multiplied by 8 as Long, because 1024 * 1024 * 1024 * 8 exceeds
            ' Integer.MaxValue. Every item gets id 0, so only the item index ties it to this
            ' list's order.
            For Each x As Long In StandardMemorySizes
                s = BxByteNumberString.GetNumberString(x * 8L, BxByteNumberString.ByteNumberStringFormat.BytesWithBitsInParenthesis, False)
                id = New BxIdObject(s, 0)

                combobox.Items.Add(id)
            Next
        End Sub

        ''' <summary>
        ''' Kept in ascending order, which is the order FillComboBox shows. The largest entry,
        ''' 1073741824, still fits Integer; doubling it would overflow.
        ''' </summary>
        Private Shared Sub FillSomeSizes()
            someSizes.Clear()

            someSizes.Add(16)
            someSizes.Add(32)
            someSizes.Add(64)
            someSizes.Add(128)

            someSizes.Add(1 * 256)
            someSizes.Add(2 * 256)
            someSizes.Add(4 * 256)

            someSizes.Add((2 * 1024) - 8) '0x07F8
            someSizes.Add(2 * 1024)
            someSizes.Add(4 * 1024)

            someSizes.Add((8 * 1024) - 8) '0x1FF8
            someSizes.Add(8 * 1024)
            someSizes.Add(12 * 1024)
            someSizes.Add(14 * 1024)

            someSizes.Add(16 * 1024)
            someSizes.Add(20 * 1024)

            someSizes.Add((32 * 1024) - 8) '0x7FF8
            someSizes.Add(32 * 1024)


            someSizes.Add(64 * 1024)
            someSizes.Add(128 * 1024)
            someSizes.Add(256 * 1024)

            someSizes.Add(384 * 1024)
            someSizes.Add(512 * 1024)
            someSizes.Add(1024 * 1024)

            someSizes.Add(2 * 1024 * 1024)
            someSizes.Add(4 * 1024 * 1024)
            someSizes.Add(8 * 1024 * 1024)
            someSizes.Add(16 * 1024 * 1024)
            someSizes.Add(32 * 1024 * 1024)
            someSizes.Add(64 * 1024 * 1024)
            someSizes.Add(128 * 1024 * 1024)
            someSizes.Add(256 * 1024 * 1024)
            someSizes.Add(512 * 1024 * 1024)
            someSizes.Add(1024 * 1024 * 1024)
        End Sub
    End Class
End Namespace
