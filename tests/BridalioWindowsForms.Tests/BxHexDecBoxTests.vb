Imports Bridalio.Shared.BxTypes
Imports Xunit

Public Class BxHexDecBoxTests

    <Fact>
    Public Sub TextIsReadInEitherBase()
        Using box As New BxHexDecBox()
            box.DisplayMode = BxNumberBase.Decimal
            box.Text = "42"
            Assert.Equal(42, box.IntValue)
            box.Text = "&H1F"
            Assert.Equal(31, box.IntValue)
            box.Text = "20h"
            Assert.Equal(32, box.IntValue)
            box.Text = "0x10"
            Assert.Equal(16, box.IntValue)

            box.DisplayMode = BxNumberBase.Hexadecimal
            box.Text = "FF"
            Assert.Equal(255, box.IntValue)
            box.PreferedHexPreOrPostfix = BxHexDecBox.HexPreAndPostfixesEnum.WithHexPostfix
            Assert.Equal("FFh", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TextOutsideTheRangeLeavesTheValue()
        Using box As New BxHexDecBox()
            box.NumberRange = BxHexDecBox.NumberRangeEnum.GreaterZero
            box.IntValue = 5
            Dim raised As Integer = 0
            AddHandler box.ValueChangedByUser, Sub(s, e) raised += 1
            box.Text = "0"
            box.Text = "-3"
            box.Text = "zz"
            Assert.Equal(5, box.IntValue)
            Assert.Equal(0, raised)
            Assert.False(box.Modified)

            box.Text = "7"
            Assert.Equal(7, box.IntValue)
            Assert.Equal(1, raised)
            Assert.True(box.Modified)
        End Using
    End Sub
End Class
