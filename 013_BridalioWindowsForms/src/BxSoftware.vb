''' <summary>
''' ProgExpress is 0 here but 3 in BxProducts, so casting between the two does not match by
''' name.
''' </summary>
Public Enum BxSoftware
    ProgExpress
    ProgStudio
End Enum
