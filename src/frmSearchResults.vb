' Lists purchase orders as checkable tree nodes and rewrites two fixed-width ASCII data files for
' the checked ones. Setting POList fills both the tree and mDic. Each node's Tag holds the same ID
' key, so cmdUpdate_Click can map checked nodes back to their clsPOInfo objects. Each update
' function backs the file up and moves it to a .tmp name, then streams it into a new file at the
' original path, patching date and sent-flag columns in matching records. UpdateEnabled keeps
' cmdUpdate usable only when there is something to change and something selected.
Imports System.IO

Public Class frmSearchResults

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private mPOList As clsPOList
    ''' <summary>
    ''' Keyed by ID.ToString, the same text stored in each node's Tag. Item assignment overwrites,
    ''' so with duplicate IDs both nodes resolve to the later object.
    ''' </summary>
    Private mDic As New Dictionary(Of String, clsPOInfo)

    ''' <summary>
    ''' Enables cmdUpdate only if at least one of the two option boxes is checked and at least one
    ''' top-level node is checked. Child nodes are not examined.
    ''' </summary>
    Private Sub UpdateEnabled()
        Dim tr As TreeNode

        If chkResetSent.Checked = False Then
            If chkUpdateDate.Checked = False Then
                cmdUpdate.Enabled = False
                Exit Sub
            End If
        End If

        For Each tr In TreeView1.Nodes
            If tr.Checked = True Then
                cmdUpdate.Enabled = True
                Exit Sub
            End If
        Next
        cmdUpdate.Enabled = False

    End Sub

    Public Property POList() As clsPOList
        Get
            Return mPOList
        End Get
        Set(ByVal Value As clsPOList)
            Dim t As clsPOInfo
            Dim ndx As TreeNode
            Dim Label As String

            mPOList = Value
            TreeView1.Nodes.Clear()
            mDic.Clear()

            For Each t In Value
                ' Fields are joined by semicolons, for example date;number;vendor;dept;Not Sent.
                Label = t.PODate & ";" & t.PONumber & ";" & t.Vendor & ";" & t.Dept & ";" & IIf(t.Sent = True, "Sent", "Not Sent")
                ndx = TreeView1.Nodes.Add(Label)
                ndx.Tag = t.ID.ToString
                mDic.Item(t.ID.ToString) = t
            Next
        End Set
    End Property

    ''' <summary>
    ''' Returns how many detail lines matched a PO in pUpdateList. A missing file or an IOException
    ''' gives 0, since Exit Function returns the Integer default. Only the date columns are changed
    ''' here; this file has no sent flag.
    ''' </summary>
    Private Function UpdateDSTLN(ByVal pUpdateList As List(Of clsPOInfo)) As Integer
        Dim tstr As String
        Dim FileName As String
        Dim tsb As Text.StringBuilder

        Dim Matched As Boolean

        Dim DetailCtr As Integer = 0

        FileName = GetDataPath("dstlnhht.txt")

        ' Determine the name of the detail file

        If FileName = "" Then
            MsgBox("Unable to locate 'dstlnhht.txt'; Cannot continue.")
            Return 0
        End If

        If File.Exists(FileName) = False Then
            MsgBox("Unable to locate 'dstlnhht.txt'; Cannot continue.")
            Return 0

        End If

        Dim InFileName As String
        Dim BackFileName As String

        InFileName = GetDataPath("dstlnhht.txt.tmp")

        BackFileName = GetDataPath("dstlnhht.txt.bak")

        Dim StreamIn As System.IO.StreamReader = Nothing
        Dim StreamOut As System.IO.StreamWriter = Nothing

        Try
            ' Stale .tmp and .bak files are removed first, because File.Copy and File.Move fail
            ' when the target already exists.
            If File.Exists(InFileName) = True Then
                File.Delete(InFileName)
            End If
            If File.Exists(BackFileName) = True Then
                File.Delete(BackFileName)
            End If
            ' Copy comes before Move, so the .bak keeps an untouched copy and the original path is
            ' free for StreamOut to recreate.
            System.IO.File.Copy(FileName, BackFileName)
            System.IO.File.Move(FileName, InFileName)

            StreamIn = New StreamReader(InFileName, System.Text.Encoding.ASCII)
            StreamOut = New StreamWriter(FileName, False, System.Text.Encoding.ASCII)
        Catch ex As IOException
            ' If the failure came after the Move, the original path no longer exists, so the .tmp
            ' is moved back to restore it.
            If File.Exists(FileName) = False Then
                File.Move(InFileName, FileName)
            End If
            MsgBox("Cannot access " & FileName & ".  Please make sure that all MelleLin applications are closed before attempting to reset a PO.")
            Exit Function

        End Try


        tsb = New Text.StringBuilder
        Dim ch As Integer = -1

        ' Reads one character at a time. NUL characters are dropped and CR, LF or the end of the
        ' file ends a line, so a CRLF pair yields one line and empty lines are not written back.
        While Not StreamIn.EndOfStream Or tsb.Length > 0
            ch = StreamIn.Read

            Select Case ch

                Case 0
                    ' skip

                Case 10, 13, -1

                    If Len(tsb.ToString) > 0 Then

                        ' This is a new line (not overwrite)

                        Dim tp As New clsPODetail(tsb.ToString)

                        ' Lines that fail clsPODetail validation are copied through unchanged.
                        If tp.IsValid = True Then

                            Matched = False

                            ' A match needs both PODate and PONumber to be equal. Only the first
                            ' match is applied, because of Exit For.
                            For Each pi As clsPOInfo In pUpdateList
                                If tp.PODate <> pi.PODate Then
                                    Continue For
                                End If
                                If tp.PONumber <> pi.PONumber Then
                                    Continue For
                                End If

                                Matched = True
                                tstr = tsb.ToString
                                Dim tsbx As New System.Text.StringBuilder
                                ' Mid is 1-based. Characters 1–8 are kept, the six at 9–14 are
                                ' either replaced by DateToBRDDate's result or kept, and
                                ' everything from position 15 on is kept. A line shorter than 14
                                ' characters simply yields shorter pieces.
                                tsbx.Append(Mid(tstr, 1, 8))
                                If chkUpdateDate.Checked = True Then
                                    tsbx.Append(DateToBRDDate(dateUpdateDate.Value))
                                Else
                                    tsbx.Append(Mid(tstr, 9, 6))
                                End If
                                tsbx.Append(Mid(tstr, 15))
                                ' The count rises for every matched line, even when chkUpdateDate
                                ' is off and the line is written back as it was.
                                DetailCtr = DetailCtr + 1

                                ' WriteLine ends each line with the writer's default newline, so
                                ' LF-only or CR-only input comes out with CRLF line ends.
                                StreamOut.WriteLine(tsbx.ToString)
                                Exit For
                            Next
                            If Matched = False Then
                                StreamOut.WriteLine(tsb.ToString)
                            End If
                        Else
                            If Len(tsb.ToString) > 0 Then
                                StreamOut.WriteLine(tsb.ToString)
                            End If
                        End If

                        tsb = New Text.StringBuilder

                    End If

                Case Else
                    tsb.Append(Chr(ch))

            End Select

        End While

        StreamIn.Close()
        StreamOut.Close()

        Return DetailCtr
    End Function

    ''' <summary>
    ''' Header-file counterpart of UpdateDSTLN, with the same backup, .tmp swap, line reading and
    ''' matching. It returns the number of matched header lines, and 0 when the file is missing or
    ''' cannot be opened.
    ''' </summary>
    Private Function UpdateDSDEF(ByVal pUpdateList As List(Of clsPOInfo)) As Integer
        Dim tstr As String
        Dim FileName As String
        Dim tsb As Text.StringBuilder

        Dim Matched As Boolean

        Dim HeaderCtr As Integer = 0

        FileName = GetDataPath("dsdefhht.txt")

        If FileName = "" Then
            MsgBox("Unable to locate 'dsdefhht.txt'; Cannot continue.")
            Return 0
        End If

        If File.Exists(FileName) = False Then
            MsgBox("Unable to locate 'dsdefhht.txt'; Cannot continue.")
            Return 0

        End If

        Dim InFileName As String
        Dim BackFileName As String

        InFileName = GetDataPath("dsdefhht.txt.tmp")

        BackFileName = GetDataPath("dsdefhht.txt.bak")

        Dim StreamIn As System.IO.StreamReader = Nothing
        Dim StreamOut As System.IO.StreamWriter = Nothing


        Try
            If File.Exists(InFileName) = True Then
                File.Delete(InFileName)
            End If
            If File.Exists(BackFileName) = True Then
                File.Delete(BackFileName)
            End If
            System.IO.File.Copy(FileName, BackFileName)
            System.IO.File.Move(FileName, InFileName)

            StreamIn = New StreamReader(InFileName, System.Text.Encoding.ASCII)
            StreamOut = New StreamWriter(FileName, False, System.Text.Encoding.ASCII)
        Catch ex As IOException
            If File.Exists(FileName) = False Then
                File.Move(InFileName, FileName)
            End If
            MsgBox("Cannot access " & FileName & ".  Please make sure that all MelleLin applications are closed before attempting to reset a PO.")
            Exit Function

        End Try


        tsb = New Text.StringBuilder
        Dim ch As Integer = -1

        While Not StreamIn.EndOfStream Or tsb.Length > 0
            ch = StreamIn.Read

            Select Case ch

                Case 0
                    ' skip

                Case 10, 13, -1

                    If Len(tsb.ToString) > 0 Then

                        ' This is a new line (not overwrite)

                        Dim tp As New clsPOInfo(tsb.ToString)

                        If tp.IsValid = True Then

                            Matched = False

                            For Each pi As clsPOInfo In pUpdateList
                                If tp.PODate <> pi.PODate Then
                                    Continue For
                                End If
                                If tp.PONumber <> pi.PONumber Then
                                    Continue For
                                End If

                                Matched = True
                                tstr = tsb.ToString
                                Dim tsbx As New System.Text.StringBuilder
                                ' Column layout: 1–24 are kept and 25–30 are the date. Then come
                                ' the 330 characters at 31–360 (24 + 6 + 330 = 360), so position
                                ' 361 is the sent flag, and 362 on is kept.
                                tsbx.Append(Mid(tstr, 1, 24))
                                If chkUpdateDate.Checked = True Then
                                    tsbx.Append(DateToBRDDate(dateUpdateDate.Value))
                                Else
                                    tsbx.Append(Mid(tstr, 25, 6))
                                End If
                                tsbx.Append(Mid(tstr, 31, 330))
                                ' Writing "N" here is the "reset sent" action; chkResetSent can
                                ' only be enabled when AllowUnexport is True.
                                If chkResetSent.Checked = True Then
                                    tsbx.Append("N")
                                Else
                                    tsbx.Append(Mid(tstr, 361, 1))
                                End If
                                HeaderCtr = HeaderCtr + 1

                                tsbx.Append(Mid(tstr, 362))
                                StreamOut.WriteLine(tsbx.ToString)
                                Exit For
                            Next
                            If Matched = False Then
                                StreamOut.WriteLine(tsb.ToString)
                            End If
                        Else
                            If Len(tsb.ToString) > 0 Then
                                StreamOut.WriteLine(tsb.ToString)
                            End If
                        End If

                        tsb = New Text.StringBuilder

                    End If

                Case Else
                    tsb.Append(Chr(ch))

            End Select

        End While

        StreamIn.Close()
        StreamOut.Close()

        Return HeaderCtr
    End Function

    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        UpdateEnabled()
    End Sub

    Private Sub chkUpdateDate_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUpdateDate.CheckStateChanged
        dateUpdateDate.Enabled = chkUpdateDate.Checked
        UpdateEnabled()
    End Sub

    Private Sub chkResetSent_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkResetSent.CheckStateChanged
        UpdateEnabled()
    End Sub

    ''' <summary>
    ''' Controls are disabled while the files are rewritten, so the selection and options cannot
    ''' change mid-update.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Dim DetailCtr, HeaderCtr As Integer
        TreeView1.Enabled = False
        chkResetSent.Enabled = False
        chkUpdateDate.Enabled = False
        dateUpdateDate.Enabled = False
        Dim UpdateList As New List(Of clsPOInfo)
        Dim tr As TreeNode

        ' First, create an 'updatelist' object.  In deference to the handheld's tendancy
        ' to have a maximum file size for purchase orders (the 'dstlnhht.txt' file)
        ' we will be doing each file (dsdef, dstln) individually...

        For Each tr In TreeView1.Nodes
            If tr.Checked = True Then
                ' The node's Tag is the mDic key written by the POList setter.
                UpdateList.Add(mDic(tr.Tag))
            End If
        Next

        ' Update the PO Header file.
        HeaderCtr = UpdateDSDEF(UpdateList)

        ' Now, update the PO Detail File.
        DetailCtr = UpdateDSTLN(UpdateList)

        MsgBox(HeaderCtr & " PO Headers Updated;" & ControlChars.CrLf & DetailCtr & " Detail Records Updated.")

        TreeView1.Enabled = True
        chkUpdateDate.Enabled = True

        ' The date picker follows the checkbox instead of being enabled unconditionally, matching
        ' chkUpdateDate_CheckStateChanged.
        dateUpdateDate.Enabled = chkUpdateDate.Checked

        chkResetSent.Enabled = AllowUnexport

        ' The form closes only if both files had matches. Otherwise it stays open so the user can
        ' adjust the selection and retry.
        If HeaderCtr > 0 And DetailCtr > 0 Then
            Me.Close()
        End If

    End Sub

    Private Sub frmSearchResults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The date defaults to today. The reset-sent option stays disabled unless the password
        ' form set AllowUnexport.
        dateUpdateDate.Value = Today
        chkResetSent.Enabled = AllowUnexport
    End Sub
End Class
