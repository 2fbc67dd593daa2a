Namespace Bridalio.Progstudio
Public Class BxMnemonicsViewerItemComparer
 Implements System.Collections.IComparer

 Private mCol As Integer
 Private mAsc As Boolean = True

 Public Property ColumnIndex() As Integer
  Get
   Return mCol
  End Get
  Set(ByVal Value As Integer)
   mCol = Value
  End Set
 End Property

 Public Property Asc() As Boolean
  Get
   Return mAsc
  End Get
  Set(ByVal Value As Boolean)
   mAsc = Value
  End Set
 End Property

 ''' <summary>
 ''' Items that are not ListViewItems compare as equal. Columns above 3 also give 0, so they leave
 ''' the order unchanged.
 ''' </summary>
 Private Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
  Implements System.Collections.IComparer.Compare


  Dim lviX As ListViewItem = TryCast(x, ListViewItem)
  Dim lviY As ListViewItem = TryCast(y, ListViewItem)
  Dim iCompResult As Integer = 0
  If lviX IsNot Nothing AndAlso lviY IsNot Nothing Then
   Select Case mCol
    Case 0
     ' Column 0 holds hexadecimal codes, so "1F" (31) sorts after "A" (10). Text that is not hex
     ' throws.
     Dim nr1 As Integer = Integer.Parse(lviX.SubItems(0).Text, Globalization.NumberStyles.HexNumber)
     Dim nr2 As Integer = Integer.Parse(lviY.SubItems(0).Text, Globalization.NumberStyles.HexNumber)
     iCompResult = nr1.CompareTo(nr2)
    Case 1
     iCompResult = lviX.SubItems(mCol).Text.CompareTo(lviY.SubItems(mCol).Text)
    Case 2
     Dim alert1 As Integer = Integer.Parse(lviX.SubItems(2).Text)
     Dim alert2 As Integer = Integer.Parse(lviY.SubItems(2).Text)
     iCompResult = alert1.CompareTo(alert2)
     ' Equal numbers fall back to the text of column 1.
     If (iCompResult = 0) Then
      iCompResult = lviX.SubItems(1).Text.CompareTo(lviY.SubItems(1).Text)
     End If
    Case 3
     Dim nr1 As Integer = Integer.Parse(lviX.SubItems(3).Text)
     Dim nr2 As Integer = Integer.Parse(lviY.SubItems(3).Text)
     iCompResult = nr1.CompareTo(nr2)
     If iCompResult = 0 Then
      iCompResult = lviX.SubItems(1).Text.CompareTo(lviY.SubItems(1).Text)
     End If
   End Select
  End If
  ' "Umdrehen", wenn absteigend sortiert werden soll
  If Not mAsc Then iCompResult *= -1

  Return iCompResult
 End Function
End Class
End Namespace
