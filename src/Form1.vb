' Inventories gauge files: once the user has picked a folder that directly holds fs9.exe, go reads
' every .gau name in its gauges folder and every gauge reference in each panel.cfg under its
' aircraft folder. It then lists each gauge in clbGaugeList with the number of references to it.
' After that, the item text (name, two tabs, count) is the only record of those counts. Sorting,
' checking unused gauges, moving and copying all parse it back by splitting at the first tab. The
' shared arrays are rebuilt on each go run, and both keep an empty slot that sorts to index 0,
' which is why loops over them start at 1.
Imports System.IO
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' intLengthOfArray counts the panel gauge names collected so far across all panel.cfg files in
    ''' one go run; getGauges keeps strGaugeNames one slot longer than that count.
    ''' </summary>
    Dim accum As Integer = 0, intLengthOfArray As Integer = 0
    ''' <summary>
    ''' After go, each of these arrays holds one empty entry, which Array.Sort places at index 0
    ''' ahead of the names.
    ''' </summary>
    Dim strGaugeNames(), strValidGauges() As String
    Dim foldersRead() As Integer

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' fileFinder returns SelectedPath only when fs9.exe sits directly in it, because it tests
        ' the folder before its subfolders; a copy found deeper returns another path, so the
        ' dialog opens again.
        Do
            If fbdFSDir.ShowDialog() = DialogResult.Cancel Then
                ' Mono sets the menu on the window after Load and fails if Load has closed it.
                Me.Menu = Nothing
                Me.Close()
                Exit Sub
            End If
        Loop Until fileFinder(fbdFSDir.SelectedPath, "fs9.exe") = fbdFSDir.SelectedPath
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        go()
        cboSortBy.Text = "Name"
        cboSortBy.Visible = True
        Label1.Visible = True
        btnChkAll.Visible = True
        btnUnCheckAll.Visible = True
        btnCheckNotUsed.Visible = True
        btnMove.Visible = True
        btnCopy.Visible = True
    End Sub

    Private Sub go()
        Dim intNumberOfUsages As Integer
        ' Resetting the arrays and the count lets Update Inventory start from nothing; getGauges
        ' grows strGaugeNames from this single slot.
        ReDim strGaugeNames(0)
        ReDim strValidGauges(0)
        intLengthOfArray = 0
        intNumberOfUsages = 0
        getValidGaugeNames()
        Array.Sort(strValidGauges)
        getGaugeNamesFromPanelFiles()
        Array.Sort(strGaugeNames)
        Dim j As Integer
        ' Index 0 of both sorted arrays is the empty slot, so both loops start at 1. Matching
        ' ignores case: with panel names abc.gau, ABC.gau and xyz.gau, the valid gauge abc.gau
        ' gets a count of 2.
        For i As Integer = 1 To strValidGauges.Length - 1
            For j = 1 To strGaugeNames.Length - 1
                If strValidGauges(i).ToLower = strGaugeNames(j).ToLower Then
                    intNumberOfUsages += 1
                End If
            Next
            ' Item text such as abc.gau, two tabs, 2 is parsed later by cutting at the first tab
            ' and reading from two characters past it.
            clbGaugeList.Items.Add(strValidGauges(i) + ControlChars.Tab + ControlChars.Tab + CStr(intNumberOfUsages))
            intNumberOfUsages = 0
        Next
        btnGo.Text = "Update Inventory"

    End Sub

    Private Sub getGaugeNamesFromPanelFiles()
        ' dirs starts with one empty slot and fileFinder appends after it, so folders begin at
        ' index 1.
        Dim dirs() As String = New String(0) {}
        ' Passing dirs makes fileFinder collect every folder under aircraft that holds panel.cfg
        ' rather than stop at the first.
        fileFinder(fbdFSDir.SelectedPath + "\aircraft\", "panel.cfg", dirs)
        Dim j As Integer
        For j = 1 To dirs.Length - 1
            getGauges(dirs(j) + "\")
        Next
    End Sub

    ''' <summary>
    ''' Adds to strGaugeNames the gauge file named in each line of this folder's panel.cfg that
    ''' contains gauge in any case; names from all folders pile up through the shared
    ''' intLengthOfArray.
    ''' </summary>
    Private Sub getGauges(ByVal dirName As String)

        Try

            Dim line As String
            Using fileReader As New System.IO.StreamReader(dirName + "panel.cfg")
                ' The list is emptied each time a panel.cfg opens, before go adds the fresh
                ' counts.
                clbGaugeList.Items.Clear()
                line = fileReader.ReadLine
                Do Until line Is Nothing
                    If line.ToLower.IndexOf("gauge") >= 0 Then
                        ' Drops everything up to the first '='. A line with none stays whole,
                        ' since IndexOf gives -1 and nothing is removed. Example:
                        ' gauge00=abc!needle,10,20 becomes abc!needle,10,20, then abc, stored as
                        ' abc.gau; gauge01=xyz,5,5 gives xyz.gau.
                        line = line.Remove(0, line.IndexOf("=") + 1)
                        ' A matching line with neither ! nor , adds no name.
                        If line.IndexOf("!") >= 0 Then
                            line = line.Substring(0, line.IndexOf("!"))
                            intLengthOfArray += 1
                            ' Growing to intLengthOfArray keeps one spare slot past the last name,
                            ' and that slot stays Nothing.
                            ReDim Preserve strGaugeNames(intLengthOfArray)
                            strGaugeNames(intLengthOfArray - 1) = line + ".gau"

                        ElseIf line.IndexOf(",") >= 0 Then
                            line = line.Substring(0, line.IndexOf(","))
                            intLengthOfArray += 1
                            ReDim Preserve strGaugeNames(intLengthOfArray)
                            strGaugeNames(intLengthOfArray - 1) = line + ".gau"

                        End If
                    End If
                    line = fileReader.ReadLine
                Loop
            End Using

        Catch ex As Exception
            ' An unreadable file shows its error, and getGaugeNamesFromPanelFiles goes on to the
            ' next folder.
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills strValidGauges with the .gau names in the gauges folder from the Dir enumeration; the
    ''' array ends with the empty string Dir returns when the names run out.
    ''' </summary>
    Private Sub getValidGaugeNames()

        Dim strGaugesDir As String
        Dim i As Integer
        i = 0
        strGaugesDir = fbdFSDir.SelectedPath + "\gauges\"
        ReDim strValidGauges(i)
        strValidGauges(i) = Dir(strGaugesDir)
        Do While strValidGauges(i) <> ""
            ' A name ending in gau in any case is kept by opening a new slot; any other name is
            ' overwritten by the next Dir result in the same slot.
            If strValidGauges(i).Substring(strValidGauges(i).Length - 3).ToLower = "gau" Then
                i += 1
                ReDim Preserve strValidGauges(i)
            End If
            strValidGauges(i) = Dir()
        Loop

    End Sub

    ' Returns the first folder, strDir itself or one below it, that holds strFile, or "" when
    ' none does. Given strDirs, it instead adds every such folder to strDirs in a new slot,
    ' without the trailing "\".
    Private Function fileFinder(ByVal strDir As String, ByVal strFile As String, Optional ByRef strDirs() As String = Nothing) As String
        If File.Exists(strDir.TrimEnd("\"c) + "\" + strFile) Then
            If strDirs Is Nothing Then Return strDir
            ReDim Preserve strDirs(strDirs.Length)
            strDirs(strDirs.Length - 1) = strDir.TrimEnd("\"c)
        End If
        Dim strSubDir, strFound As String
        For Each strSubDir In Directory.GetDirectories(strDir)
            strFound = fileFinder(strSubDir, strFile, strDirs)
            ' With strDirs given, the early return never fires and each recursive call returns "",
            ' so the whole tree is walked.
            If strFound <> "" Then Return strFound
        Next
        Return ""
    End Function

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbout1 As New frmAbout
        frmAbout1.Show()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If MessageBox.Show("Are you Sure?", "Exit?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click
        Dim i As Integer = -1
        Try
            If fbdMoveDir.ShowDialog() = DialogResult.Cancel Then Exit Sub
            Do While i < clbGaugeList.Items.Count - 1
                i = i + 1
                If clbGaugeList.GetItemCheckState(i) = CheckState.Checked Then
                    Dim strGaugeName As String
                    strGaugeName = clbGaugeList.Items(i).ToString
                    ' The gauge file name is the item text before the first tab.
                    strGaugeName = strGaugeName.Substring(0, strGaugeName.IndexOf(ControlChars.Tab))
                    File.Move(fbdFSDir.SelectedPath + "\gauges\" + strGaugeName, fbdMoveDir.SelectedPath + "\" + strGaugeName)
                    ' Removal shifts later items up, so the scan restarts from the top; it ends
                    ' once no checked item remains.
                    clbGaugeList.Items.RemoveAt(i)
                    i = -1

                End If
            Loop
        Catch ex As IOException When ex.GetType() Is GetType(IOException)
            ' A plain IOException is a file of that name already in the destination. Other errors,
            ' such as a missing gauge file, show their own message. Items moved before an error
            ' stay removed from the list.
            MessageBox.Show("File(s) already Exist" + ControlChars.CrLf + "please change destination directory or" + ControlChars.CrLf + "delete files in destintion directory", "File already exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cboSortBy_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboSortBy.Validating
        ' Accepts Name or Usage in any case; otherwise it warns and puts focus back on the box.
        If cboSortBy.Text.ToLower <> "name" And cboSortBy.Text.ToLower <> "usage" Then
            MessageBox.Show("Please select a valid Sort Criteria", "Oops, something's wrong", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cboSortBy.Focus()
        End If
    End Sub

    Private Sub cboSortBy_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortBy.SelectedValueChanged
        Dim strGaugeList() As String
        Dim strUsage As String
        Dim intCount As Integer
        Dim intUsage() As Int16
        ' An upper bound of Count gives one slot more than there are items; CopyTo leaves that
        ' slot Nothing and the next line drops it, so an empty list yields an empty array.
        ReDim strGaugeList(clbGaugeList.Items.Count)
        clbGaugeList.Items.CopyTo(strGaugeList, 0)
        If strGaugeList(strGaugeList.Length - 1) = Nothing Then ReDim Preserve strGaugeList(strGaugeList.Length - 2)

        If cboSortBy.Text.ToLower = "name" Then
            ' Whole item texts are sorted, so the name before the tabs decides the order.
            Array.Sort(strGaugeList)
        Else
            For intCount = 0 To strGaugeList.Length - 1
                ' Skips the first tab and the second tab right after it to read the count.
                strUsage = strGaugeList(intCount).Substring(strGaugeList(intCount).IndexOf(ControlChars.Tab) + 2)
                ReDim Preserve intUsage(intCount)
                intUsage(intCount) = Convert.ToInt16(strUsage)
            Next
            ' doubleSort reorders both arrays in place, since arrays passed ByVal still share
            ' their elements.
            doubleSort(intUsage, strGaugeList)
        End If

        ' Rebuilding the list drops every check mark.
        clbGaugeList.Items.Clear()
        For intCount = 0 To strGaugeList.Length - 1
            clbGaugeList.Items.Add(strGaugeList(intCount))
        Next

    End Sub

    ' Sorts intUsage lowest first and moves the entries of strGaugeList in step. Equal counts
    ' keep their order.
    Private Sub doubleSort(ByVal intUsage() As Int16, ByVal strGaugeList() As String)
        Dim i, j As Integer
        Dim intKey As Int16
        Dim strKey As String
        ' Insertion sort in which each entry moves left only past larger counts. Example: counts
        ' 2,0,1 with names a,b,c end as 0,1,2 with b,c,a.
        For i = 1 To strGaugeList.Length - 1
            intKey = intUsage(i)
            strKey = strGaugeList(i)
            j = i - 1
            Do While j >= 0 AndAlso intUsage(j) > intKey
                intUsage(j + 1) = intUsage(j)
                strGaugeList(j + 1) = strGaugeList(j)
                j -= 1
            Loop
            intUsage(j + 1) = intKey
            strGaugeList(j + 1) = strKey
        Next
    End Sub

    Private Sub btnChkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChkAll.Click
        Dim intIndex As Integer
        For intIndex = 0 To clbGaugeList.Items.Count - 1
            clbGaugeList.SetItemChecked(intIndex, True)

        Next

    End Sub

    Private Sub btnUnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnCheckAll.Click
        Dim intIndex As Integer
        For intIndex = 0 To clbGaugeList.Items.Count - 1
            clbGaugeList.SetItemChecked(intIndex, False)

        Next

    End Sub

    Private Sub btnCheckNotUsed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckNotUsed.Click

        Dim strGaugeList() As String
        ' An upper bound of Count - 1 gives exactly one slot per item.
        ReDim strGaugeList(clbGaugeList.Items.Count - 1)
        clbGaugeList.Items.CopyTo(strGaugeList, 0)
        Dim intCount, intUsage As Integer
        Dim strUsage As String
        For intCount = 0 To strGaugeList.Length - 1
            strUsage = strGaugeList(intCount).Substring(strGaugeList(intCount).IndexOf(ControlChars.Tab) + 2)
            intUsage = Convert.ToInt16(strUsage)
            ' Only zero-count items get checked; check marks already set on other items are left
            ' as they are.
            If intUsage = 0 Then
                clbGaugeList.SetItemChecked(intCount, True)
            End If
        Next

    End Sub


    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            Dim i As Integer = -1
            If fbdMoveDir.ShowDialog() = DialogResult.Cancel Then Exit Sub
            Do While i < clbGaugeList.Items.Count - 1
                i = i + 1
                If clbGaugeList.GetItemCheckState(i) = CheckState.Checked Then
                    Dim strGaugeName As String
                    strGaugeName = clbGaugeList.Items(i).ToString
                    strGaugeName = strGaugeName.Substring(0, strGaugeName.IndexOf(ControlChars.Tab))
                    ' File.Copy without overwrite raises an IOException when the target file
                    ' exists.
                    File.Copy(fbdFSDir.SelectedPath + "\gauges\" + strGaugeName, fbdMoveDir.SelectedPath + "\" + strGaugeName)
                    ' Unchecking the copied item before restarting the scan at the top keeps it
                    ' from being copied twice; the loop ends when nothing is checked.
                    clbGaugeList.SetItemChecked(i, False)
                    i = -1

                End If
            Loop
        Catch ex As IOException When ex.GetType() Is GetType(IOException)
            ' Items copied before the failure are already unchecked, while those not yet reached
            ' stay checked for another try.
            MessageBox.Show("File(s) already Exist" + ControlChars.CrLf + "please change destination directory or" + ControlChars.CrLf + "delete files in destintion directory", "File already exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
