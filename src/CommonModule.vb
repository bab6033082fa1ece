Option Explicit On
Option Strict Off

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Module CommonModule

    ''' <summary>
    ''' Passed to SEERReginalSetttingsClass when the OK button is handled.
    ''' </summary>
    Public Const mPassword As String = "YOUR_PASSWORD"
    Public mAutorisedUser As Boolean ' True if the user has the password

End Module
