' Lets the user pick a date range and lists the purchase orders dated within it. A search backs up
' the data file and renames it to a temporary name. It then reads the file character by character
' into records parsed by clsPOInfo and keeps the valid ones in the range. Finally it renames the
' file back and shows the matches in frmSearchResults. The pickers' change handlers disable the
' search button while the range ends before it starts.
Option Strict On
Option Explicit On
Imports System.Text


Public Class frmFixPODate
    ''' <summary>
    ''' A string passes only if, once trimmed, it is non-empty, numeric, a whole number and at most
    ''' 8 characters. For example, "12.5" fails because CInt rounds it to 12, which differs from
    ''' Val's 12.5.
    ''' </summary>
    Private Function IsValidPONumber(ByVal pSource As String) As Boolean
        Dim testString As String
        testString = Trim(pSource)
        If testString = "" Then
            Return False
        ElseIf Not IsNumeric(testString) Then
            Return False
        ElseIf Val(testString) <> CInt(testString) Then
            Return False
        ElseIf Len(testString) > 8 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim inFilepath As String = GetDataPath("dsdefhht.txt")

        Dim pRecord As System.Text.StringBuilder

        If inFilepath = "" Then
            MsgBox("Unable to locate 'dsdefhht.txt'; Cannot continue.")
            Return
        End If

        If Not System.IO.File.Exists(inFilepath) Then
            MsgBox("Unable to locate 'dsdefhht.txt'; Cannot continue.")
            Return
        End If

        Dim tmpFilepath As String = GetDataPath("dsdefhht.txt.tmp")
        Dim backFilepath As String = GetDataPath("dsdefhht.txt.bak")

        Dim reader As System.IO.StreamReader = Nothing
        Try
            If System.IO.File.Exists(tmpFilepath) Then
                System.IO.File.Delete(tmpFilepath)
            End If

            If System.IO.File.Exists(backFilepath) Then
                System.IO.File.Delete(backFilepath)
            End If

            ' Copying then moving leaves a backup under the .bak name, and the data file is absent
            ' under its usual name while it is read. A stale .tmp or .bak is deleted first because
            ' Copy and Move fail when the target already exists.
            System.IO.File.Copy(inFilepath, backFilepath)
            System.IO.File.Move(inFilepath, tmpFilepath)

            reader = New System.IO.StreamReader(tmpFilepath, System.Text.Encoding.ASCII)
        Catch ex As System.IO.IOException
            ' If the move already happened, the file is put back under its usual name before the
            ' user is told to close other programs.
            If Not System.IO.File.Exists(inFilepath) Then
                System.IO.File.Move(tmpFilepath, inFilepath)
            End If
            MsgBox("Cannot access " & inFilepath & ".  Please make sure that all BRdata applications are closed before attempting to reset a PO.")
            Return
        End Try

        Dim plist As New clsPOList
        Dim ch As Integer = -1
        Dim po As clsPOInfo

        ' A record ends at CR, LF or the end of the file. With CRLF, the second character meets an
        ' empty buffer and is skipped, and NUL characters are dropped.
        pRecord = New System.Text.StringBuilder
        ' If the last record has no line ending, EndOfStream is already true but the buffer is not
        ' empty. One more Read then returns -1 and flushes that record.
        Do Until reader.EndOfStream And pRecord.Length = 0
            ch = reader.Read()
            Select Case ch
                Case 0
                    Continue Do
                Case 10, 13, -1
                    If Len(pRecord.ToString) > 0 Then
                        po = New clsPOInfo(pRecord.ToString)
                        If po.IsValid() Then
                            If po.PODate >= dateFrom.Value Then
                                If po.PODate <= dateTo.Value Then
                                    plist.Add(po)
                                End If
                            End If
                        End If
                        pRecord = New System.Text.StringBuilder
                    End If
                Case Else
                    pRecord.Append(Chr(ch))
            End Select
        Loop
        reader.Close()

        ' The file returns to its usual name only after the reader is closed; the .bak copy stays
        ' behind.
        System.IO.File.Move(tmpFilepath, inFilepath)

        If plist.Count = 0 Then
            MsgBox("No PO's were found in the selected range.")
        Else
            Dim POResults As New frmSearchResults
            POResults.POList = plist
            POResults.ShowDialog()

            POResults.Close()
            POResults.Dispose()
        End If

    End Sub


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        CenterForm(Me)
    End Sub

    ''' <summary>
    ''' Equal from and to dates are allowed. The same check runs in both handlers, so changing
    ''' either picker can re-enable the search.
    ''' </summary>
    Private Sub dateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateTo.ValueChanged
        If dateTo.Value >= dateFrom.Value Then
            cmdSearch.Enabled = True
        Else
            cmdSearch.Enabled = False
        End If
    End Sub

    Private Sub dateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFrom.ValueChanged
        If dateTo.Value >= dateFrom.Value Then
            cmdSearch.Enabled = True
        Else
            cmdSearch.Enabled = False
        End If
    End Sub


End Class
