''' <summary>
''' No Flags attribute: values count up from 0 and each names a single storage class.
''' </summary>
Public Enum StorageClass
    None = 0
    typedef
    extern
    [static]
    auto
    register

    bdata
    code
    data
    idata
    pdata
    xdata
    sfr
    sbit
End Enum
