Imports System.IO


''' <summary>
''' Gates every public call on the password given to the constructor. The resource file name is
''' stored only when the password matches.
''' </summary>
Public Class SEERResourceClass
    Implements IDisposable

    'There are 2 way to call this function inside the class this should be implemented using DLLimport statement 
    'or this can be implemented using late binding at run time without including the WIN dll but the apprach is not used for documentation purpose and 
    'for finding any unresolved dll things

    Private Declare Function LoadImage Lib "User32" Alias "LoadImageA" (ByVal hinst As Long, ByVal lpsz As String, ByVal un1 As Long, ByVal N1 As Long, ByVal N2 As Long, ByVal un2 As Long) As Long
    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As IntPtr) As Integer     'For linking 
    Private Declare Function LoadLibraryEx Lib "kernel32" Alias "LoadLibraryExA" (ByVal lpLibFileName As String, ByVal hFile As IntPtr, ByVal dwFlags As Integer) As IntPtr
    Private Declare Function LoadString Lib "User32" Alias "LoadStringW" (ByVal hInstance As IntPtr, ByVal wID As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal s As String, ByVal nBufferMax As Integer) As Integer
    'its take Unicode string now for microsoft office this should be ansii string
    'so implemented separate function for MS office level
    'Convert C to BASIC sample is used in this code PLZ reffer it again

    '///////////////////////////REGULAR ALPHANUMERIC DECLARATION/////////////////////////////////////////////
    Dim cResoFileName As String
    ''' <summary>
    ''' Shared buffer that receives text from LoadString. LoadResourceString passes 256 as the size,
    ''' so the 10000 characters are always enough. Text left over from an earlier call is cut off by
    ''' the returned length.
    ''' </summary>
    <Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> Dim cStringBuffer As String = New String(Chr(0), 10000)


    'Only one constructor is created private field is accessible only through public method
    '//////////////////////////AUTHORISED USER DEFINITION////////////////////////////////////////////////////////////
    Public Sub New(ByVal Password As String, ByVal ResourceFileName As String)

        ' String.Equals is case-sensitive. A Nothing password throws NullReferenceException here,
        ' before any flag is set.
        If Password.Equals("ELTEBEX") Then
            mAutorisedUser = True
            cResoFileName = ResourceFileName
        Else
            mAutorisedUser = False
        End If

    End Sub

    'This function reads the as resources storred in the resource dlls from DEFAULT LOCATION only
    '//////////////////////ENSURE THAT LOCATION POINT TO CORRECT LOCATION ////////////////////////////////////////////
    Public Function ReadResourceString(ByRef lHandle As Long) As String
        Dim sBuffer As String
        Dim regClass As SEERRegistryClass
        Dim hFile As Long = 0
        ' A flag value of 2 is LOAD_LIBRARY_AS_DATAFILE. The library is mapped only for reading
        ' resources, and none of its code runs.
        Const dwFlags As Integer = 2
        Try

            'This code assumes that the resource should be always stored in the DLL 
            If (mAutorisedUser) Then
                regClass = New SEERRegistryClass("DTSEERV19")
                sBuffer = regClass.ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ResourcePath) 'in present version we are calling a fixed dll only one resource dll 
                'is directly used for calling refer registry function where user has to select the directory
                If sBuffer = "" Then
                    Return ""
                End If
                sBuffer = sBuffer & "\" & cResoFileName

                ' LoadLibraryEx returns 0 on failure, so lHandle is 0 whenever "" comes back from
                ' this branch.
                lHandle = LoadLibraryEx(sBuffer, hFile, dwFlags)
                If lHandle = 0 Then
                    Return ""
                End If

                regClass = Nothing

                Return sBuffer 'success pass the handle to other function also
            Else
                ' Only ObjectDisposedException is caught below, so an unauthorised caller gets
                ' this exception rather than "".
                Throw New UnauthorizedAccessException()
            End If
        Catch ex As ObjectDisposedException 'both for procesor not allowing call at this time
            MsgBox(ex.Message)
            Return ""
        End Try


    End Function

    'This opens the resource dll at location then 
    'Load the string by index this should be called repetadly for a load of string
    '///////////////////////////////////////////////////////////

    Public Function LoadResourceString(ByVal lHandle As Long, ByVal ResourceId As Integer) As String
        Dim ResourceBuffer As String
        Dim ResourceSize As Long
        Try
            ' The return value is the number of characters copied, and 0 when the id is not found,
            ' which gives "". With a size of 256, a 300-character resource comes back as its first
            ' 255 characters.
            ResourceSize = LoadString(lHandle, ResourceId, cStringBuffer, 256)
            'strip off the n of \n
            ResourceBuffer = cStringBuffer.Substring(0, ResourceSize)

            Return StripString(ResourceBuffer)

        Catch ex As ObjectDisposedException 'both for procesor not allowing call at this time
            MsgBox(ex.Message)
            Return ""
        End Try

    End Function

    'Calls are from the class shall call this method to get a handle of windows module explicitly in Win32 i.e. not static 
    'Though it will allocate a handle memory does not change even in multitasking multithreaded process and 
    'binding of this will be static so will be in compile time only
    '///////////////////////////////////////////////////////////
    Public Function GetResourceHandle() As Long
        Dim regClass As SEERRegistryClass
        Dim sBuffer As String
        Dim hFile As Long = 0

        Dim h1 As Long = 0
        Dim h As Long = 0

        Try

            'This code assumes that the resource should be always stored in the DLL 
            If (mAutorisedUser) Then
                regClass = New SEERRegistryClass("DTSEERV19")
                sBuffer = regClass.ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ResourcePath) 'in present version we are calling a fixed dll only one resource dll 
                'is directly used for calling refer registry function where user has to select the directory
                If sBuffer = "" Then
                    Return 0
                End If
                sBuffer = sBuffer & "\" & cResoFileName
                ' Flag 1 is DONT_RESOLVE_DLL_REFERENCES. Both loads use the same path; the first
                ' load is released once the second holds the module.
                h1 = LoadLibraryEx(sBuffer, hFile, 1)
                h = LoadLibraryEx(sBuffer, hFile, 2)
                FreeLibrary(h1)

                Return h  'success pass the handle to other function also
            Else
                Throw New UnauthorizedAccessException()
            End If


        Catch ex As ObjectDisposedException
            MsgBox(ex.Message)
            Return 0
        Catch ex As ArgumentException
            MsgBox(ex.Message)
            Return 0
        Catch ex As System.Security.SecurityException
            MsgBox(ex.Message)
            Return 0
        Catch ex As UnauthorizedAccessException
            MsgBox(ex.Message)
            Return 0
        Catch ex As Exception
            ' Shows only the exception type name, not its message.
            MsgBox(Convert.ToString(ex.GetType))
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Nothing is released here. Library handles from the methods above stay loaded after Dispose.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in
        ' Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        ' Protect from being called multiple times.
        If disposing Then

        End If
    End Sub

    'Strings from the resource fill in buffers from end the string ends with Character 0 like c language i.e it is fixed length buffer string 
    'so all these needs to be stripped up to get the actual length
    Private Function StripString(ByVal strString As String) As String
        ' Keeps the characters before the first Chr(0). For example, "AB" & Chr(0) & "C" gives
        ' "AB", and a string with no Chr(0) comes back whole.
        On Error Resume Next
        Dim lx As Integer
        Dim ch() As Char


        ch = strString

        StripString = ""
        For lx = 0 To ch.Length - 1
            If ch(lx) = Chr(0) Then
                Return StripString
            End If
            StripString = StripString & CStr(ch(lx))
        Next lx
    End Function

End Class
