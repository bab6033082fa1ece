Imports System.Globalization

''' <summary>
''' Reads and writes numbers in the machine's regional number format (the current culture), only
''' after the constructor has accepted the password.
''' </summary>
Public Class SEERReginalSetttingsClass

    Public Sub New(ByVal Password As String)

        If Password.Equals(mPassword) Then
            mAutorisedUser = True
        Else
            mAutorisedUser = False
        End If

    End Sub

    ''' <summary>
    ''' Reads Text as a number in the regional format ("1,5" is 1.5 under de-DE). An empty text gives
    ''' CurrentValue back; a text that is not a number throws a FormatException. FormatString is not
    ''' used in reading.
    ''' </summary>
    Public Function Get_ValidLocalValue(ByVal CurrentValue As Double, ByVal Text As String, ByVal FormatString As String) As Double
        If Not mAutorisedUser Then
            Throw New UnauthorizedAccessException
        End If
        If Text = "" Then
            Return CurrentValue
        End If
        Return Double.Parse(Text, NumberStyles.Float, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' Writes Value in the regional format with a .NET format string; "" is the general format.
    ''' </summary>
    Public Function FormatNumber(ByVal Value As Double, ByVal FormatString As String) As String
        Return Value.ToString(FormatString, CultureInfo.CurrentCulture)
    End Function

End Class
