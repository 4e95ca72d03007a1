Option Strict Off
Option Explicit On

Imports System.IO

Module modMain

    Private mWorkingFolder As String

    Private mAllowUnexport As Boolean = False

    Public Property AllowUnexport() As Boolean
        Get
            Return mAllowUnexport
        End Get
        Set(ByVal Value As Boolean)
            mAllowUnexport = Value
        End Set
    End Property

    Public Sub Main()

        ' First, check password
        Dim lPassword As New frmPassword
        Dim lResult As DialogResult

        lResult = lPassword.ShowDialog()

        ' The correction window opens only if the password dialog returns OK.
        If lResult = Windows.Forms.DialogResult.OK Then frmFixPODate.ShowDialog()
    End Sub


    Public Sub CenterForm(ByVal pForm As Form)
        Dim tScreen As Rectangle
        Dim tLeft As Integer
        Dim tTop As Integer

        tScreen = Screen.PrimaryScreen.Bounds
        ' "/" yields a Double that is rounded to Integer, e.g. (1920 - 801) / 2 = 559.5 becomes
        ' 560.
        tLeft = tScreen.Left + ((tScreen.Width - pForm.Width) / 2)
        tTop = tScreen.Top + ((tScreen.Height - pForm.Height) / 2)
        pForm.Bounds = New Rectangle(tLeft, tTop, pForm.Width, pForm.Height)
    End Sub

    ''' <param name="pFileName"></param>
    Public Function GetDataPath(ByVal pFileName As String) As String
        Return IO.Path.Combine(GetWorkingFolder, pFileName)
    End Function

    ''' <summary>
    ''' Always returns a folder path. No trailing slash.
    ''' </summary>
    Public Function GetWorkingFolder() As String
        Dim lReturn As String
        Dim lPrefFile As String

        ' Cached after the first call. An empty result is looked up again on each call.
        If mWorkingFolder <> "" Then Return mWorkingFolder

        lReturn = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
        lPrefFile = System.IO.Path.Combine(lReturn, "ResetPO.INI")
        If System.IO.File.Exists(lPrefFile) Then
            ' BRD_ROOT in ResetPO.INI overrides the executable's folder.
            lReturn = GetINIData(lPrefFile, "BRD_ROOT", lReturn)
        End If

        mWorkingFolder = lReturn
        Return lReturn
    End Function

    ''' <summary>
    ''' Search for keyName in fileName and return it's value, otherwise return a default value
    ''' </summary>
    ''' <param name="pFileName">file to use to retrieve value for the given key name</param>
    ''' <param name="pKeyName">name of the key/property whose value we need to retrieve</param>
    ''' <param name="pDefaultValue">value to return if key can't be found</param>
    ''' <returns>value of key pKeyName in file pFileName, otherwise pDefault value</returns>
    ''' <remarks>not intended for use with data in Sections - assumes key = value on each line</remarks>
    Public Function GetINIData(ByVal pFileName As String, _
                               ByVal pKeyName As String, _
                               ByVal pDefaultValue As String) As String
        Dim lIn As StreamReader
        Dim lBuffer As String
        Dim lValue() As String
        If Not File.Exists(pFileName) Then Return pDefaultValue

        lIn = New IO.StreamReader(pFileName)
        Do While Not lIn.EndOfStream
            lBuffer = lIn.ReadLine
            ' A limit of 2 keeps any further "=" inside the value.
            lValue = Split(lBuffer, "=", 2)
            ' Keys match case-insensitively and the first matching line wins. Text is not trimmed,
            ' so "KEY = v" does not match "KEY".
            If UCase(lValue(0)) = UCase(pKeyName) Then
                If UBound(lValue) > 0 Then
                    lIn.Close()
                    Return lValue(1)
                Else
                    lIn.Close()
                    Return pDefaultValue
                End If
            End If
        Loop
        lIn.Close()
        Return pDefaultValue
    End Function


    Public Function FixedNaturalNumber(ByVal pValue As Integer, ByVal pDigits As Integer) As String
        ' Longer numbers are not truncated.
        Return CStr(pValue).PadLeft(pDigits, "0"c)
    End Function

    ''' <summary>
    ''' Checks if BRD date is valid
    ''' </summary>
    ''' <param name="pBRDDate"></param>
    Public Function IsValidBRDDate(ByVal pBRDDate As String) As Boolean
        If Len(pBRDDate) <> 6 Then Return False

        Dim lLetter As Integer
        Select Case Left(pBRDDate, 1)
            Case "A" To "Z"
                ' The letter holds the decade: Asc + 135, so "A" is 200 (2000s) and "Z" is 225
                ' (2250s).
                lLetter = Asc(Left(pBRDDate, 1)) + 135
            Case Else
                Return False
        End Select

        Dim lDate As String
        ' Builds "MM/DD/yyyy" from the MMDD digits and the decoded year, e.g. "C40315" gives
        ' "03/15/2024".
        lDate = Mid(pBRDDate, 3, 2) & "/" & Mid(pBRDDate, 5, 2) & "/" & lLetter & Mid(pBRDDate, 2, 1)
        If Not IsDate(lDate) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns date from BRD date, or Nothing if invalid pBRDDate
    ''' </summary>
    ''' <param name="pBRDDate"></param>
    Public Function BRDDateToDate(ByVal pBRDDate As String) As Date
        ' Nothing for a Date is Date.MinValue, so callers see that value on invalid input.
        If Len(pBRDDate) <> 6 Then Return Nothing

        Dim lLetter As Integer
        Select Case Left(pBRDDate, 1)
            Case "A" To "Z"
                lLetter = Asc(Left(pBRDDate, 1)) + 135
            Case Else
                Return Nothing
        End Select

        Dim lDate As String
        lDate = Mid(pBRDDate, 3, 2) & "/" & Mid(pBRDDate, 5, 2) & "/" & lLetter & Mid(pBRDDate, 2, 1)
        If Not IsDate(lDate) Then Return Nothing

        Return CDate(lDate)
    End Function

    Public Function DateToBRDDate(ByVal pDate As Date) As String
        Dim BRDLetter As Char
        Dim BRDYear As Integer
        Dim BRDDecade As Integer
        Dim BRDDate As String

        BRDDecade = pDate.Year \ 10
        ' Inverse of the letter decoding. For 2024 the decade 202 minus 135 gives Chr(67), "C".
        ' Only years 2000 to 2259 map to A to Z.
        BRDLetter = Chr(BRDDecade - 135)
        BRDYear = pDate.Year - (BRDDecade * 10)

        BRDDate = BRDLetter & BRDYear & _
            FixedNaturalNumber(pDate.Month, 2) & FixedNaturalNumber(pDate.Day, 2)

        Return BRDDate

    End Function



End Module
