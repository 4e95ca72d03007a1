Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the operator does, through the forms as Main joins them. The data folder is
''' a temporary one that BRD_ROOT names in a ResetPO.INI beside FixPODate.exe.
''' </summary>
Public Class FormTests
    Implements IDisposable
    ''' <summary>
    ''' Shared by every test and emptied by each test's constructor. This is sound only because the
    ''' assembly attribute above turns off parallel test runs, so no two tests touch the folder at
    ''' once.
    ''' </summary>
    Private Shared ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "FixPODate.Tests")
    ''' <summary>
    ''' The tests write these two files themselves, and the forms' messages quote the same file
    ''' names when either file is missing.
    ''' </summary>
    Private ReadOnly HeaderFile As String = Path.Combine(Data, "dsdefhht.txt")
    Private ReadOnly DetailFile As String = Path.Combine(Data, "dstlnhht.txt")

    ''' <summary>What the dialogs that the code opened showed: a message's text, or the results' lines.</summary>
    Private ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' A modal dialog blocks PerformClick until it closes. The timer is enabled from construction,
    ''' and its Tick runs inside the dialog's message loop, so it can record the dialog and close
    ''' it.
    ''' </summary>
    Private WithEvents Closer As New Timer With {.Interval = 100, .Enabled = True}

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with an empty data folder.
    ''' The INI is written next to the assembly that holds frmPassword, pointing BRD_ROOT at that
    ''' folder.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Data)
        ' Only files are deleted, including .bak copies left by earlier tests, so the backup
        ' assertions see only the current test's output.
        For Each lFile As String In Directory.GetFiles(Data)
            File.Delete(lFile)
        Next
        ' CodeBase is a URI, and LocalPath turns it into a file path before the folder part is
        ' taken.
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(New Uri(GetType(frmPassword).Assembly.CodeBase).LocalPath), "ResetPO.INI"), "BRD_ROOT=" & Data & vbLf)
    End Sub

    ''' <summary>
    ''' Disposing the timer stops it, so it no longer closes forms once the test has finished.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Dispose()
    End Sub

    ''' <summary>Notes and closes each modal form; Mono's message box keeps its text in msgbox_text.</summary>
    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        ' Forms opened with Show are not modal, so the forms a test drives itself are left open.
        ' ToList takes a copy first because Close removes a form from OpenForms during the loop.
        For Each lForm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
            ' The field lookup returns Nothing on forms that lack the field; such forms are closed
            ' without being recorded.
            Dim lText As FieldInfo = lForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If TypeOf lForm Is frmSearchResults Then
                ' Each top-level node's text is added in tree order, which is the order the search
                ' tests assert.
                Seen.AddRange(CType(lForm, frmSearchResults).TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ElseIf lText IsNot Nothing Then
                Seen.Add(lText.GetValue(lForm))
            End If
            lForm.Close()
        Next
    End Sub

    Private Function Confirm(ByVal pPassword As String) As Form
        Dim lForm As New frmPassword
        lForm.Show()
        lForm.tboPassword.Text = pPassword
        lForm.cmdConfirm.PerformClick()
        Return lForm
    End Function

    <Fact>
    Public Sub Password_AnyTextGoesOn_UnexportAlsoAllowsReset()
        ' An empty password leaves the form showing with no DialogResult, which is how a refusal
        ' looks.
        Dim lEmpty As Form = Confirm("")
        Assert.True(lEmpty.Visible)
        Assert.Equal(DialogResult.None, lEmpty.DialogResult)
        lEmpty.Dispose()

        ' Any non-empty text gives OK. AllowUnexport reflects only the last confirmation:
        ' "unexport" sets it and any other text clears it.
        Assert.Equal(DialogResult.OK, Confirm("unexport").DialogResult)
        Assert.True(AllowUnexport)
        Assert.Equal(DialogResult.OK, Confirm("other").DialogResult)
        Assert.False(AllowUnexport)
    End Sub

    <Fact>
    Public Sub DataFolder_IsNamedByBRD_ROOT()
        ' GetDataPath joins the BRD_ROOT value from the INI that the constructor wrote with the
        ' given file name.
        Assert.Equal(Path.Combine(Data, "dsdefhht.txt"), GetDataPath("dsdefhht.txt"))
    End Sub

    <Fact>
    Public Sub Search_ListsValidPOsInRange_AndLeavesHeaderFileAsItWas()
        ' The first line is too short to be a record. C51104 (2025) and C31231 (2023) fall outside
        ' 2024. C41231 sits on the inclusive upper bound, so two POs are listed.
        Dim lLines() As String = {"header file", RuleTests.Record("C40315", "10001", "Y"), RuleTests.Record("C51104", "10003", "N"),
            RuleTests.Record("C31231", "10004", "N"), RuleTests.Record("C41231", "10002", "N")}
        ' The last line has no line break.
        File.WriteAllText(HeaderFile, String.Join(vbLf, lLines))
        Using lForm As New frmFixPODate
            lForm.Show()
            ' The range is inclusive at both ends, which the record dated 31 December 2024 proves.
            lForm.dateFrom.Value = #1/1/2024#
            lForm.dateTo.Value = #12/31/2024#
            lForm.cmdSearch.PerformClick()
        End Using

        ' The expected dates go through the same Date-to-String conversion, so the assertion does
        ' not fix a date format. A sent flag of Y shows as "Sent" and N as "Not Sent".
        Assert.Equal({#3/15/2024# & ";10001;V00123;101;Sent", #12/31/2024# & ";10002;V00123;101;Not Sent"}, Seen)
        Assert.Equal(lLines, File.ReadAllLines(HeaderFile))
        ' Searching leaves the header file unchanged but still writes a .bak copy of it.
        Assert.Equal(lLines, File.ReadAllLines(HeaderFile & ".bak"))
    End Sub

    <Fact>
    Public Sub Search_DisabledWhileToIsBeforeFrom()
        Using lForm As New frmFixPODate
            lForm.dateTo.Value = #12/31/2006#
            ' The button is enabled only while To is not before From; equal dates count as a valid
            ' range.
            Assert.False(lForm.cmdSearch.Enabled)
            lForm.dateFrom.Value = #12/31/2006#
            Assert.True(lForm.cmdSearch.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Search_TellsOfNoFileAndOfNothingInRange()
        Using lForm As New frmFixPODate
            lForm.Show()
            ' The first click finds no header file. After the file is written, its only record,
            ' dated 15 March 2024, lies outside the form's starting range.
            lForm.cmdSearch.PerformClick()
            File.WriteAllLines(HeaderFile, {RuleTests.Record("C40315", "10001", "Y")})
            lForm.cmdSearch.PerformClick()
        End Using

        Assert.Equal({"Unable to locate 'dsdefhht.txt'; Cannot continue.", "No PO's were found in the selected range."}, Seen)
    End Sub

    ''' <summary>
    ''' POList is assigned before Show, and the tests rely on node order following the order of
    ''' pHeaders.
    ''' </summary>
    Private Function ShowResults(ByVal pHeaders() As String) As frmSearchResults
        Dim lList As New clsPOList
        For Each lHeader As String In pHeaders
            lList.Add(New clsPOInfo(lHeader))
        Next
        Dim lForm As New frmSearchResults
        lForm.POList = lList
        lForm.Show()
        Return lForm
    End Function

    <Fact>
    Public Sub Update_RewritesTheTickedPOInBothFiles()
        ' PO 10001 is listed twice, and both files end without a line break.
        Dim lHeaders() As String = {RuleTests.Record("C40315", "10001", "Y"), RuleTests.Record("C40315", "10001", "Y"), RuleTests.Record("C40315", "10002", "Y")}
        ' The short first line and the 10002 record stay as they are. The 10001 record dated
        ' C40620 does not match the old date and is also kept, so only two detail lines change.
        Dim lDetails() As String = {"detail file", RuleTests.Detail("10001", "C40315"), RuleTests.Detail("10002", "C40315"),
            RuleTests.Detail("10001", "C40620"), RuleTests.Detail("10001", "C40315")}
        File.WriteAllText(HeaderFile, String.Join(vbLf, lHeaders))
        File.WriteAllText(DetailFile, String.Join(vbLf, lDetails))
        ' Unexport must be allowed for the reset box to be usable; the next test shows it disabled
        ' otherwise.
        AllowUnexport = True

        Dim lForm As frmSearchResults = ShowResults(lHeaders)
        lForm.TreeView1.Nodes(0).Checked = True
        lForm.TreeView1.Nodes(1).Checked = True
        ' A click sets CheckState; under Mono, setting Checked raises no CheckStateChanged.
        lForm.chkUpdateDate.CheckState = CheckState.Checked
        ' 1 April 2025 is written as C50401, and resetting Sent turns the flag from Y to N.
        lForm.dateUpdateDate.Value = #4/1/2025#
        lForm.chkResetSent.CheckState = CheckState.Checked
        lForm.cmdUpdate.PerformClick()

        ' A successful update closes and disposes the results form.
        Assert.True(lForm.IsDisposed)
        Assert.Equal({"2 PO Headers Updated;" & vbCrLf & "2 Detail Records Updated."}, Seen)
        Assert.Equal({RuleTests.Record("C50401", "10001", "N"), RuleTests.Record("C50401", "10001", "N"), lHeaders(2)}, File.ReadAllLines(HeaderFile))
        Assert.Equal({lDetails(0), RuleTests.Detail("10001", "C50401"), lDetails(2), lDetails(3), RuleTests.Detail("10001", "C50401")},
            File.ReadAllLines(DetailFile))
        ' The backups hold both files as they were before the update.
        Assert.Equal(lHeaders, File.ReadAllLines(HeaderFile & ".bak"))
        Assert.Equal(lDetails, File.ReadAllLines(DetailFile & ".bak"))
    End Sub

    <Fact>
    Public Sub Update_WithoutDetailFileStaysOpen_AndResetNeedsUnexport()
        ' The constructor emptied the folder, so no detail file exists.
        Dim lHeaders() As String = {RuleTests.Record("C40315", "10001", "Y")}
        File.WriteAllLines(HeaderFile, lHeaders)
        AllowUnexport = False

        Using lForm As frmSearchResults = ShowResults(lHeaders)
            Assert.False(lForm.chkResetSent.Enabled)
            lForm.TreeView1.Nodes(0).Checked = True
            lForm.chkUpdateDate.CheckState = CheckState.Checked
            lForm.cmdUpdate.PerformClick()

            ' When the detail file is missing, the form stays open after its message. The header
            ' count is still reported, after the missing-file message.
            Assert.False(lForm.IsDisposed)
        End Using
        Assert.Equal({"Unable to locate 'dstlnhht.txt'; Cannot continue.",
            "1 PO Headers Updated;" & vbCrLf & "0 Detail Records Updated."}, Seen)
    End Sub
End Class
