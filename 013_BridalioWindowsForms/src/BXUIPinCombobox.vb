Friend Class BXUIPinCombobox
  Inherits BxUITextComboboxEditCtrl

  Private Shared sharedPinModes As String()
  Private ownedFont As Font

  Public Sub New(ByVal host As IBxUIHost, layoutArea As Rectangle, ByVal text As String)
    MyBase.New(host, layoutArea, text)
  End Sub

  Protected Overrides Function PublishComboboxItems() As String()
    ' Mode names are fetched once and shared by every instance.
    If sharedPinModes Is Nothing Then
      sharedPinModes = BxPinMode.GetInstance().GetAllNames()
    End If
    Return sharedPinModes
  End Function

  Protected Overrides Sub OnDrawingStateChange(ByVal state As BxUIState)
    MyBase.OnDrawingStateChange(state)
    ' Underline only while hot-lit; any other state restores regular style.
    Dim previousFont = ownedFont
    If state.Contains(DrawItemState.HotLight) Then
      myFont = New Font(myFont, FontStyle.Underline)
    Else
      myFont = New Font(myFont, FontStyle.Regular)
    End If
    ownedFont = myFont
    If previousFont IsNot Nothing Then previousFont.Dispose()
    If Host IsNot Nothing Then Host.Invalidate()
  End Sub

  Protected Overrides Function CalculateComboboxBounds() As Rectangle
    Dim result = MyBase.CalculateComboboxBounds()
    ' At 270 degrees the list opens upward: by the control's height plus 5 for top-left
    ' alignment, otherwise by its width minus 2.
    If RotationAngle = 270.0F Then
      If Alignment = ContentAlignment.TopLeft Then
        result.Y -= Bounds.Height + 5
      Else
        result.Y -= Bounds.Width - 2
      End If
    End If
    Return result
  End Function

  Protected Overrides Sub OnTextChanged()
    MyBase.OnTextChanged()
    If myText IsNot Nothing Then
      ' If the colour lookup throws, ForeColor keeps its previous value.
      Try
        Dim c = BxPinMode.GetInstance().GetColor(Text)
        ForeColor = c
      Catch ex As Exception
      End Try
    End If
  End Sub

  Protected Overrides Sub OnForecolorChanged()
    MyBase.OnForecolorChanged()
    Invalidate()
  End Sub
End Class
