' Drives Form1 as a user does: its modal dialogs are answered by a timer that clicks their
' buttons. All tests stay in this one class so that Windows Forms runs on one thread at a time.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own random temp folder, so runs never share files, and Dispose
    ''' deletes all of it.
    ''' </summary>
    Private ReadOnly strTemp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly strRoot As String = Path.Combine(strTemp, "fs9")
    Private ReadOnly strDest As String = Path.Combine(strTemp, "dest")
    ''' <summary>
    ''' Answers are used first in, first out, one for each modal dialog the timer finds, so a test
    ''' must queue them in the order its dialogs will appear.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' Holds the titles of the answered dialogs in order; the first entry comes from the dialog
    ''' answered during StartOn.
    ''' </summary>
    Private ReadOnly captions As New List(Of String)
    ''' <summary>
    ''' The timer keeps ticking inside a modal dialog's own message loop, which is how an answer
    ''' reaches a dialog that is blocking the test thread.
    ''' </summary>
    Private WithEvents tmrAnswer As New Timer With {.Interval = 100}
    Private frm As Form1

    Public Sub New()
        ' The stub tree is found four levels above the test binaries; if it is not there,
        ' CopyDirectory throws and the test never starts.
        FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "fs9"), strRoot)
        Directory.CreateDirectory(strDest)
        ' The timer starts before any form exists, so the dialog that Form1 opens during Show is
        ' already covered.
        tmrAnswer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrAnswer.Stop()
        ' OpenForms is copied to an array first, because disposing a form removes it from the
        ' collection being walked.
        For Each openForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            openForm.Dispose()
        Next
        Directory.Delete(strTemp, True)
    End Sub

    ' Each modal dialog that opens is handed to the next queued answer.
    Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnswer.Tick
        ' Only one modal form is answered per tick, so a dialog opened from another dialog waits
        ' for the next tick.
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
        ' With no answer queued, the dialog stays open and the test thread stays blocked inside
        ' it.
        If dialog Is Nothing OrElse answers.Count = 0 Then Exit Sub
        ' The caption is read before the answer runs, since the click may close the dialog.
        captions.Add(dialog.Text)
        answers.Dequeue()(dialog)
    End Sub

    Private Sub Answer(ParamArray strButtons() As String)
        For Each strButton As String In strButtons
            ' The button text doubles as the assertion message, so a failed lookup names the
            ' missing button.
            answers.Enqueue(Sub(dialog) Assert.True(ClickButton(dialog, strButton), strButton))
        Next
    End Sub

    ''' <summary>
    ''' Searches nested containers depth first, so buttons inside panels are found; ampersands are
    ''' removed so that "&amp;OK" matches "OK".
    ''' </summary>
    Private Shared Function ClickButton(ByVal parent As Control, ByVal strText As String) As Boolean
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = strText Then
                CType(child, Button).PerformClick()
                Return True
            End If
            ' The search stops at the first match, so of two buttons with the same text only the
            ' earlier one in control order is clicked.
            If ClickButton(child, strText) Then Return True
        Next
        Return False
    End Function

    ' Starts Form1 on strRoot and, with inventory, clicks Start Inventory.
    Private Sub StartOn(Optional ByVal inventory As Boolean = False)
        frm = New Form1
        frm.fbdFSDir.SelectedPath = strRoot
        ' The answer is queued before Show, because Show opens the first dialog and blocks until
        ' it is answered.
        Answer("OK")
        frm.Show()
        If inventory Then frm.btnGo.PerformClick()
    End Sub

    Private Function Items() As String()
        Return frm.clbGaugeList.Items.Cast(Of String).ToArray()
    End Function

    Private Function CheckedNames() As String()
        ' Items read "name, tab, tab, count", so cutting at the first tab leaves just the file
        ' name, for example "Fuel.gau".
        Return frm.clbGaugeList.CheckedItems.Cast(Of String).Select(Function(s) s.Substring(0, s.IndexOf(ControlChars.Tab))).ToArray()
    End Function

    Private Shared Function Item(ByVal strName As String, ByVal intCount As Integer) As String
        ' Item("Clock.gau", 1) builds "Clock.gau", two tabs, then "1", the text these tests expect
        ' in clbGaugeList.
        Return strName + ControlChars.Tab + ControlChars.Tab + CStr(intCount)
    End Function

    <Fact>
    Public Sub StartAsksAgainUntilTheFolderItselfHoldsFs9()
        ' The parent of the root holds fs9.exe only one folder down, so the dialog comes back.
        frm = New Form1
        frm.fbdFSDir.SelectedPath = strTemp
        Answer("OK")
        ' The second answer points fbdFSDir at strRoot before clicking OK, so the retry succeeds.
        answers.Enqueue(Sub(dialog)
                            frm.fbdFSDir.SelectedPath = strRoot
                            ClickButton(dialog, "OK")
                        End Sub)
        frm.Show()
        Assert.Equal(2, captions.Count)
        Assert.True(frm.Visible)
        Assert.Equal(strRoot, frm.fbdFSDir.SelectedPath)
    End Sub

    <Fact>
    Public Sub CancelAtStartClosesTheProgram()
        frm = New Form1
        Answer("Cancel")
        frm.Show()
        ' IsDisposed, not just hidden, shows that Cancel closed the form itself.
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub InventoryCountsUsesInEveryPanelAndRecounts()
        StartOn(True)
        Dim expected() As String = {Item("Airspeed.gau", 2), Item("Altimeter.gau", 2), Item("Clock.gau", 1), Item("Fuel.gau", 0)}
        Assert.Equal(expected, Items())
        Assert.Equal("Update Inventory", frm.btnGo.Text)
        Assert.True(frm.cboSortBy.Visible AndAlso frm.btnMove.Visible AndAlso frm.btnCopy.Visible)

        ' This adds a lower-case fuel reference to the Cessna panel; the expected count of 1 after
        ' the update shows the counts are rebuilt on each click.
        File.AppendAllText(Path.Combine(strRoot, "aircraft", "Cessna", "panel.cfg"), "gauge03=fuel!Fuel_Left, 310,10" + vbCrLf)
        frm.btnGo.PerformClick()
        expected(3) = Item("Fuel.gau", 1)
        Assert.Equal(expected, Items())

        ' Once no .gau files remain the list empties, so the items come from the gauges folder
        ' rather than from panel references.
        For Each strGauge As String In Directory.GetFiles(Path.Combine(strRoot, "gauges"), "*.gau")
            File.Delete(strGauge)
        Next
        frm.btnGo.PerformClick()
        Assert.Empty(Items())
    End Sub

    <Fact>
    Public Sub SortByUsageThenByName()
        StartOn(True)
        ' Index 1 sorts by ascending use count and breaks ties by name, so Airspeed comes before
        ' Altimeter at 2; index 0 brings back name order.
        frm.cboSortBy.SelectedIndex = 1
        Assert.Equal({Item("Fuel.gau", 0), Item("Clock.gau", 1), Item("Airspeed.gau", 2), Item("Altimeter.gau", 2)}, Items())
        frm.cboSortBy.SelectedIndex = 0
        Assert.Equal({Item("Airspeed.gau", 2), Item("Altimeter.gau", 2), Item("Clock.gau", 1), Item("Fuel.gau", 0)}, Items())
    End Sub

    <Fact>
    Public Sub InvalidSortTextWarnsWhenTheBoxIsLeft()
        StartOn(True)
        ' Invalid text is only caught on validation, which ValidateChildren raises here in place
        ' of focus leaving the box.
        frm.cboSortBy.Text = "Size"
        Answer("OK")
        frm.ValidateChildren()
        Assert.Equal({"Oops, something's wrong"}, captions.Skip(1))
    End Sub

    <Fact>
    Public Sub CheckAllThenUncheckAll()
        StartOn(True)
        frm.btnChkAll.PerformClick()
        Assert.Equal(4, frm.clbGaugeList.CheckedItems.Count)
        frm.btnUnCheckAll.PerformClick()
        Assert.Equal(0, frm.clbGaugeList.CheckedItems.Count)
    End Sub

    <Fact>
    Public Sub CheckNotUsedChecksOnlyUnusedGauges()
        StartOn(True)
        frm.btnCheckNotUsed.PerformClick()
        Assert.Equal({"Fuel.gau"}, CheckedNames())
    End Sub

    <Fact>
    Public Sub MoveCheckedMovesFilesOrReportsOnesAlreadyThere()
        StartOn(True)
        ' In name order, indexes 2 and 3 are Clock.gau and Fuel.gau.
        frm.clbGaugeList.SetItemChecked(2, True)
        frm.clbGaugeList.SetItemChecked(3, True)
        frm.fbdMoveDir.SelectedPath = strDest
        ' An empty file of the same name makes Fuel.gau collide; two answers are queued because
        ' this move shows two dialogs.
        File.WriteAllText(Path.Combine(strDest, "Fuel.gau"), "")
        Answer("OK", "OK")
        frm.btnMove.PerformClick()
        Assert.Equal("File already exists", captions.Last())
        Assert.True(File.Exists(Path.Combine(strRoot, "gauges", "Fuel.gau")))

        File.Delete(Path.Combine(strDest, "Fuel.gau"))
        Answer("OK")
        ' Fuel.gau is not checked again before this click, so checks on failed items survive the
        ' first attempt.
        frm.btnMove.PerformClick()
        Assert.Equal({Item("Airspeed.gau", 2), Item("Altimeter.gau", 2)}, Items())
        Assert.Equal({"Clock.gau", "Fuel.gau"}, Directory.GetFiles(strDest).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.False(File.Exists(Path.Combine(strRoot, "gauges", "Fuel.gau")))
    End Sub

    <Fact>
    Public Sub CopyCheckedCopiesFilesOrReportsOnesAlreadyThere()
        StartOn(True)
        frm.clbGaugeList.SetItemChecked(0, True)
        frm.clbGaugeList.SetItemChecked(3, True)
        frm.fbdMoveDir.SelectedPath = strDest
        Answer("OK")
        frm.btnCopy.PerformClick()
        ' A copy clears every check but leaves all four items, since the source files stay.
        Assert.Empty(CheckedNames())
        Assert.Equal(4, Items().Length)
        Assert.True(File.Exists(Path.Combine(strDest, "Airspeed.gau")) AndAlso File.Exists(Path.Combine(strRoot, "gauges", "Airspeed.gau")))
        Assert.True(File.Exists(Path.Combine(strDest, "Fuel.gau")))

        ' Fuel.gau is already in dest from the first copy, so copying it again raises the
        ' collision message.
        frm.clbGaugeList.SetItemChecked(3, True)
        Answer("OK", "OK")
        frm.btnCopy.PerformClick()
        Assert.Equal("File already exists", captions.Last())
    End Sub

    <Fact>
    Public Sub ExitAsksFirst()
        StartOn()
        Answer("No")
        frm.mnuExit.PerformClick()
        Assert.Equal("Exit?", captions.Last())
        Assert.False(frm.IsDisposed)
        Answer("Yes")
        frm.mnuExit.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndOkClosesIt()
        StartOn()
        frm.mnuAbout.PerformClick()
        ' No answer was queued, yet the test gets here, so About opens without blocking; Single
        ' also fails if it opened twice.
        Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout)().Single()
        Assert.Equal("Gauge Inventory v1.0", about.lblAbout.Text)
        ' The OK handler calls Close, which disposes a form that was not shown modally.
        about.btnOK.PerformClick()
        Assert.True(about.IsDisposed)
    End Sub

End Class
