Imports System.Windows.Forms

''' <summary>
''' Controls implementing this get their IBxUIHost through Host.
''' </summary>
Public Interface IBXUIControl
    Property Host As IBxUIHost

End Interface
