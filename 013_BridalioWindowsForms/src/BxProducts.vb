''' <summary>
''' Available products
''' </summary>
Public Enum BxProducts
    ''' <summary>
    ''' None is 0, and ProgExpress is 3 here.
    ''' </summary>
    None
    ProgStudio
    ProgStudioCommunity
    ProgExpress
End Enum
