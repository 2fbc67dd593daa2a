Public Class DatabaseFilenames
    Inherits Dictionary(Of DataBaseEnum, String)

    ''' <summary>
    ''' Cnstructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'the db-names
        Me.Add(DataBaseEnum.ChipDB, "¸ª¤¦±‹µÁ¤‹»µ®©¤·‰§¨¤")
        Me.Add(DataBaseEnum.LocalizationDB, "¥þ¨²µªÔ¼·µ¦þ¦µÅ©°©§¤")
        Me.Add(DataBaseEnum.ProductionDB, "¸©­¥®¦·þ¥°®‰§¨¤")
        Me.Add(DataBaseEnum.SettingsDB, "®¥·µþþ®‰§¨¤")
        Me.Add(DataBaseEnum.NotSpecified, String.Empty)
        Me.Add(DataBaseEnum.BusinessManager, "§··³«‰¹¦«¤þ‰§¨¤")
        Me.Add(DataBaseEnum.SoftwareTests, "SoftwareTests")
    End Sub
End Class
