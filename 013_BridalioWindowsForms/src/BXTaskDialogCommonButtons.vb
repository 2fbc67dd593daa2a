''' <summary>
''' Specifies the behavior of BXTaskDialogCommonButtons when used as flags.
''' </summary>
''' <internalonly/>
<Flags()>
Public Enum BXTaskDialogCommonButtons As Integer
    ''' <summary>
    ''' Each member is one bit, so they combine with Or: Yes Or No Or Cancel is &amp;HE. New
    ''' members need an unused power of two.
    ''' </summary>
    None = 0

    ''' <summary>
    ''' OK button (TDCBF_OK_BUTTON).
    ''' </summary>
    Ok = &H1

    ''' <summary>
    ''' Yes button (TDCBF_YES_BUTTON).
    ''' </summary>
    Yes = &H2

    ''' <summary>
    ''' No button (TDCBF_NO_BUTTON).
    ''' </summary>
    No = &H4

    ''' <summary>
    ''' Cancel button (TDCBF_CANCEL_BUTTON).
    ''' </summary>
    Cancel = &H8

    ''' <summary>
    ''' Retry button (TDCBF_RETRY_BUTTON).
    ''' </summary>
    Retry = &H10

    ''' <summary>
    ''' Close button (TDCBF_CLOSE_BUTTON).
    ''' </summary>
    Close = &H20

End Enum
