' Drives the point editor as the CAD host does: the AutoCAD stand-in's LISP calls the plug-in's
' <LispFunction>s, and the tests read the grid and flags the plug-in's own code leaves behind.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports EdPt20
Imports Xunit

''' <summary>
''' xUnit builds a new instance of this class for each Fact, so every test gets its own document
''' from the constructor. The shared fields (Answered, FileAnswer) and the open Tabpt form outlive a
''' test, which is why DismissingMessages closes the table in its Finally and tests clear Answered
''' before they count messages.
''' </summary>
Public Class HostSessionTests

    ''' <summary>
    ''' The one document a test draws into and sends its LISP to, both through Load and directly
    ''' through SendCommand.
    ''' </summary>
    Private ReadOnly doc As AcadDocument

    Public Sub New()
        ' A new host application per test instance, so entities, layers and blocks added by one
        ' test never show up in another's drawing.
        doc = New AcadApplication().ActiveDocument
        ' Registers the plug-in's LispFunctions with this document's LISP, the way NETLOAD does in
        ' the host, so that calls such as (InitPtEd) or (ValDatPtEd) sent below reach the
        ' plug-in's code.
        doc.Lisp.NetLoad(GetType(EdPt20.Application).Assembly)
    End Sub

    ' Draws each point (number, x, y, z, description) with its number and description texts and
    ' CVL_PUNTO XData, then sends (SetLthPt n) (InitPtEd), one row per point and (InitShowEdPt).
    Private Function Load(ParamArray points()() As Object) As AcadPoint()
        ' Checked before adding because Load can run twice on one document, as in the test that
        ' loops over both tick states of the delete option; adding the layer a second time is
        ' avoided.
        If Not doc.Layers.Contains("PUNTOS") Then doc.Layers.Add("PUNTOS")
        ' The drawn points are returned in row order, so a test can read back the coordinates,
        ' XData or Deleted flag of exactly the entity behind a given row.
        Dim drawn(points.Length - 1) As AcadPoint
        ' The table's length is set before InitPtEd and before any cell is filled; rows are then
        ' addressed 1 to n by the cell calls in the loop.
        doc.SendCommand("(SetLthPt " & points.Length & ") (InitPtEd) ")
        ' r counts from 1 because the LISP cell calls number rows from 1, while the point arrays
        ' and the grid index from 0, hence every r - 1.
        For r = 1 To points.Length
            Dim p = points(r - 1)
            ' Elements 1 to 3 of each point array are x, y and z; element 0 is the point number
            ' and element 4 its description.
            Dim pt = doc.ModelSpace.AddPoint(New Double() {p(1), p(2), p(3)})
            pt.Layer = "PUNTOS"
            ' The number text sits one unit right of and above the point, the description one unit
            ' right and below, both with height 1: a point at (10, 20, 1) gets its number at (11,
            ' 21, 1) and its description at (11, 19, 1).
            Dim numText = doc.ModelSpace.AddText(p(0), New Double() {p(1) + 1, p(2) + 1, p(3)}, 1)
            Dim descText = doc.ModelSpace.AddText(p(4), New Double() {p(1) + 1, p(2) - 1, p(3)}, 1)
            ' The DXF group codes give one application name (1001), two strings (1000) for the
            ' number and description, and two handles (1005) for the number and description texts,
            ' so a read of this XData returns the number at index 1, the description at 2 and the
            ' number text's handle at 3, as the tests expect.
            pt.SetXData(New Short() {1001, 1000, 1000, 1005, 1005}, New Object() {"CVL_PUNTO", p(0), p(4), numText.Handle, descText.Handle})
            drawn(r - 1) = pt
            ' Formatting with the invariant culture keeps a period as the decimal separator in the
            ' LISP text even when a test runs under a comma culture. Columns 1 to 8 get the
            ' number, x, y, z, description, the layer PUNTOS, the point's handle and "0".
            doc.SendCommand(String.Format(Globalization.CultureInfo.InvariantCulture,
                "(TxtCellEdPt {0} 1 ""{1}"") (NumCellEdPt {0} 2 {2}) (NumCellEdPt {0} 3 {3}) (NumCellEdPt {0} 4 {4}) (TxtCellEdPt {0} 5 ""{5}"") (TxtCellEdPt {0} 6 ""PUNTOS"") (TxtCellEdPt {0} 7 ""{6}"") (TxtCellEdPt {0} 8 ""0"") ",
                r, p(0), p(1), p(2), p(3), p(4), pt.Handle))
        Next
        ' Only after this call is the table shown, so Table and Grid are usable once Load returns.
        doc.SendCommand("(InitShowEdPt) ")
        Return drawn
    End Function

    ''' <summary>
    ''' OpenForms looks the form up by its name and yields Nothing when no such form is open, which
    ''' is what the unload test checks for.
    ''' </summary>
    Private Shared ReadOnly Property Table As Form
        Get
            Return System.Windows.Forms.Application.OpenForms("Tabpt")
        End Get
    End Property

    ''' <summary>
    ''' Searches the table's child controls recursively for the grid named gss; with the table
    ''' closed, Table is Nothing and this throws.
    ''' </summary>
    Private Shared ReadOnly Property Grid As DataGridView
        Get
            Return CType(Table.Controls.Find("gss", True)(0), DataGridView)
        End Get
    End Property

    ''' <summary>
    ''' Grid row indices here count from 0, unlike the LISP row numbers, and each call only adds to
    ''' the current selection.
    ''' </summary>
    Private Shared Sub SelectRows(ParamArray rows() As Integer)
        For Each r In rows
            Grid.Rows(r).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' PerformClick runs the button's handler at once on this thread, so any modal dialog it opens
    ''' blocks here until DismissingMessages' timer answers it.
    ''' </summary>
    Private Shared Sub Click(name As String)
        CType(CType(Table, Tabpt).ToolStrip1.Items(name), ToolStripButton).PerformClick()
    End Sub

    ' Raises a control's event as a user's click or leaving the box does, for controls that offer
    ' no PerformClick.
    Private Shared Sub Raise(target As Control, eventName As String)
        ' Calls the protected On-method of Control by reflection, so "Leave" runs OnLeave and
        ' thereby the form's Leave handlers, the point where the plug-in checks a typed value; a
        ' name with no matching On-method makes GetMethod return Nothing and Invoke fail.
        GetType(Control).GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ' Runs action under a culture whose decimal separator is a comma.
    Private Shared Sub InSpanish(action As Action)
        ' The thread's culture is saved so it can be put back; es-ES writes and reads 0.5 as
        ' "0,5".
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            action()
        Finally
            ' Restored in Finally, so an assertion failing inside the action still leaves later
            ' code on the original culture.
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    ' Answers every modal form the plug-in opens while the action runs, so a test never waits on a
    ' user: a file dialog gets FileAnswer, the plug-in's own dialogs go to dialog when given, a
    ' message box gets Yes (or is closed), another dialog is accepted. Each form is answered once
    ' each time it is shown, outside the timer's tick, so that the forms an answer opens are
    ' answered in turn. Answers only record what they see; the tests assert it afterwards, where a
    ' failure ends the test.
    Private Shared ReadOnly Answered As New List(Of String)
    ''' <summary>
    ''' Set by a test before it clicks whatever opens a file dialog; the answer types this full path
    ''' into the dialog's file name box.
    ''' </summary>
    Private Shared FileAnswer As String

    Private Shared Sub DismissingMessages(action As Action, Optional dialog As Action(Of Form) = Nothing)
        ' A WinForms timer ticks through the message loop of the UI thread, and a modal dialog's
        ' own loop keeps pumping those messages, so ticks still arrive while a Click is blocked
        ' inside ShowDialog.
        Dim t As New Timer With {.Interval = 200}
        ' Forms already being answered are kept here so that a later tick does not answer the same
        ' form again while its queued answer is still pending.
        Dim answering As New HashSet(Of Form)
        AddHandler t.Tick, Sub()
                               ' Only modal forms are taken, so the table itself, which is shown
                               ' without ShowDialog, is never answered; ToList takes a snapshot
                               ' because answering may close forms and change OpenForms.
                               For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(m) m.Modal AndAlso Not answering.Contains(m)).ToList()
                                   answering.Add(f)
                                   ' Removing the form on close lets a form shown again later be
                                   ' answered afresh.
                                   AddHandler f.FormClosed, Sub() answering.Remove(f)
                                   ' The title is recorded before any answer runs, so tests can
                                   ' compare the list against the titles they expect, such as
                                   ' {"Editor de Puntos"}.
                                   Answered.Add(f.Text)
                                   ' Because the answer is queued rather than run inside this
                                   ' tick, a dialog the answer itself opens gets its own modal
                                   ' loop, where a later tick finds and answers it.
                                   f.BeginInvoke(Sub()
                                       ' A file dialog is recognised only by a label reading "File
                                       ' name:"; any form without one falls through to the other
                                       ' branches.
                                       Dim fileLabel = f.Controls.OfType(Of Label)().FirstOrDefault(Function(l) l.Text = "File name:")
                                       If fileLabel IsNot Nothing Then
                                           ' Of all combo boxes, the one whose top lies closest to
                                           ' the label's gets the path: with the label at 300 and
                                           ' combos at 40 and 298, the one at 298 is filled.
                                           f.Controls.OfType(Of ComboBox)().OrderBy(Function(c) Math.Abs(c.Top - fileLabel.Top)).First().Text = FileAnswer
                                           ' First throws when neither a Save nor an Open button
                                           ' exists; the Catch below does not cover this branch.
                                           f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                       ElseIf dialog IsNot Nothing AndAlso f.GetType().Assembly Is GetType(Tabpt).Assembly Then
                                           ' An answer that fails, or that the dialog refuses, closes it, so the test goes on to
                                           ' fail instead of waiting.
                                           Try
                                               ' Only forms from the plug-in's assembly reach the
                                               ' test's own answer, so message boxes and file
                                               ' dialogs are never handed to it.
                                               dialog(f)
                                           Catch ex As Exception
                                               ' The exception's message joins the answered titles,
                                               ' so a test asserting on Answered sees it.
                                               Answered.Add(ex.Message)
                                           End Try
                                           ' A DialogResult still at None means neither the answer
                                           ' nor the form closed the dialog; closing it here lets
                                           ' the blocked Click return.
                                           If f.DialogResult = DialogResult.None Then f.Close()
                                       Else
                                           ' A control named accept comes first, then any button
                                           ' whose text without its ampersand is Yes, so "&Yes"
                                           ' matches; OfType(Of Button) drops an accept control
                                           ' that is not a button.
                                           Dim yes = f.Controls.Find("accept", True).Concat(f.Controls.OfType(Of Button)().Where(Function(b) b.Text.Replace("&", "") = "Yes")).OfType(Of Button)().FirstOrDefault()
                                           ' A form with no such button is simply closed, which
                                           ' leaves its result to whatever closing it yields.
                                           If yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                                       End If
                                   End Sub)
                               Next
                           End Sub
        ' Started before the action, so dialogs opened by the action's first step are already
        ' watched.
        t.Start()
        Try
            action()
        Finally
            ' Disposing the timer stops its ticks, so no answer can reach forms of a later test.
            t.Dispose()
            ' The table is closed even when an assertion failed, so the next Load starts with no
            ' table left open; the null check covers tests that unloaded it.
            Table?.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HostFillsAndShowsTheTableThenSelectsARowByHandle()
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"})
                               ' The handle is sent as a quoted string to pick the second row;
                               ' this and the progress bar calls come after Load's InitShowEdPt,
                               ' so they act on a table already shown.
                               doc.SendCommand("(SetMinMaxValPBar 0 2) (SetValPBar 2) (SelRowPt """ & pts(1).Handle & """ 1) ")
                               Assert.True(Table.Visible)
                               Assert.Equal(2, Grid.Rows.Count)
                               Assert.Equal("BM", CStr(Grid.Rows(1).Cells(4).Value))
                               Assert.Equal(40.0, CDbl(Grid.Rows(1).Cells(2).Value))
                               ' The bar's value is the 2 sent by SetValPBar.
                               Assert.Equal(2, CType(Table, Tabpt).ProgressBar1.Value)
                               Assert.True(Grid.Rows(1).Selected)
                               Assert.False(Grid.Rows(0).Selected)
                               ' After SetTopRow and BackGC 1 T, both rows end up selected and row
                               ' 0's cell in column 3 turns light yellow, as the next two
                               ' assertions check.
                               doc.SendCommand("(SetTopRow) (BackGC 1 T) ")
                               Assert.True(Grid.Rows(0).Selected AndAlso Grid.Rows(1).Selected)
                               Assert.Equal(Color.LightYellow, Grid.Rows(0).Cells(3).Style.BackColor)
                               Assert.Empty(doc.Lisp.UndefinedCalls)
                           End Sub)
    End Sub

    <Fact>
    Public Sub ValidationPaintsRepeatedNumbersAndRepeatedCoordinatesRed()
        DismissingMessages(Sub()
                               ' Rows PI and BM share the number "1"; PI at x 10 and PC at x
                               ' 10.0004 share y 20, so their coordinates count as repeated though
                               ' they differ by 0.0004, while PT repeats nothing.
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"1", 50.0, 60.0, 2.0, "BM"}, {"3", 10.0004, 20.0, 3.0, "PC"}, {"4", 90.0, 90.0, 4.0, "PT"})
                               doc.SendCommand("(ValDatPtEd) ")
                               ' Red is read from the cell's own style, which is where validation
                               ' writes its colour.
                               Dim red = Function(r As DataGridViewRow, c As Integer) r.Cells(c).Style.ForeColor = Color.Red
                               ' Rows are keyed by description because validation sorts the table
                               ' and row positions can no longer be trusted; the four descriptions
                               ' here are distinct.
                               Dim rows = Grid.Rows.Cast(Of DataGridViewRow)().ToDictionary(Function(r) CStr(r.Cells(4).Value))
                               Assert.True(red(rows("PI"), 0) AndAlso red(rows("BM"), 0))
                               Assert.False(red(rows("PC"), 0) OrElse red(rows("PT"), 0))
                               ' PI is red in x and y, and PC is red in x, the column where the
                               ' two points differ by less than the tolerance.
                               Assert.True(red(rows("PI"), 1) AndAlso red(rows("PI"), 2) AndAlso red(rows("PC"), 1))
                               ' BM repeats only a number and PT nothing, so neither gets a red
                               ' coordinate.
                               Assert.False(red(rows("BM"), 1) OrElse red(rows("PT"), 2))
                           End Sub)
    End Sub

    <Fact>
    Public Sub UpdatingAnEditedRowMovesThePointAndItsTextsAndRewritesItsNumber()
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"})
                               ' Each edit starts by making a cell current and opening its editor;
                               ' typing goes into EditingControl.
                               Grid.CurrentCell = Grid.Rows(0).Cells(1)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "15"
                               ' Moving the current cell ends the edit and commits the typed text,
                               ' so row 0 holds x 15 and number 1A before the update.
                               Grid.CurrentCell = Grid.Rows(0).Cells(0)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "1A"
                               ' Row 2 is edited too, although its point is erased below, so the
                               ' update meets a row whose entity no longer exists.
                               Grid.CurrentCell = Grid.Rows(2).Cells(1)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "55"
                               Grid.CurrentCell = Grid.Rows(1).Cells(0)
                               ' A point erased from the drawing since the table was filled.
                               pts(2).Delete()
                               ' ActualPt writes edited rows back to their points; the assertions
                               ' below only cover rows 0 and 1.
                               Click("ActualPt")
                               ' Only x changed: the point goes from (10, 20, 1) to (15, 20, 1).
                               Assert.Equal({15.0, 20.0, 1.0}, CType(pts(0).Coordinates, Double()))
                               Dim types As Object = Nothing, values As Object = Nothing
                               pts(0).GetXData("CVL_PUNTO", types, values)
                               ' Index 3 of the XData is the number text's handle, which the
                               ' document turns back into the text entity.
                               Dim numText = CType(doc.HandleToObject(values(3)), AcadText)
                               Assert.Equal("1A", numText.TextString)
                               ' The number text keeps its offset from the point: 15 + 1 and 20 +
                               ' 1, with z unchanged at 1.
                               Assert.Equal({16.0, 21.0, 1.0}, CType(numText.InsertionPoint, Double()))
                               ' The number stored in the XData follows the new number text.
                               Assert.Equal("1A", values(1))
                               ' Row 1 was never edited, so its point stays where it was drawn.
                               Assert.Equal({30.0, 40.0, 2.0}, CType(pts(1).Coordinates, Double()))
                           End Sub)
    End Sub

    <Fact>
    Public Sub UpdatingAfterValidationWritesTheNumberWithoutItsPadding()
        DismissingMessages(Sub()
                               ' Validation pads numbers to the width of the longest, so "9" shows
                               ' as "  9" beside "101" before the edit.
                               Dim pts = Load({"9", 10.0, 20.0, 1.0, "PI"}, {"101", 30.0, 40.0, 2.0, "BM"})
                               ' Validation runs before the edit so the grid holds padded numbers
                               ' when the update is made.
                               doc.SendCommand("(ValDatPtEd) ")
                               Grid.CurrentCell = Grid.Rows(0).Cells(4)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "ARB"
                               Grid.CurrentCell = Grid.Rows(1).Cells(0)
                               Click("ActualPt")
                               Dim types As Object = Nothing, values As Object = Nothing
                               pts(0).GetXData("CVL_PUNTO", types, values)
                               ' Both the XData and the number text get "9" without its padding,
                               ' while the description takes the edited ARB.
                               Assert.Equal({"9", "ARB", "9"}, {values(1), values(2), CType(doc.HandleToObject(values(3)), AcadText).TextString})
                           End Sub)
    End Sub

    <Fact>
    Public Sub ALayerThatTheDrawingLacksIsRefusedAndAnExistingOneIsWrittenToThePoint()
        ' The layer is added before the table opens, so it exists in the drawing when the cell is
        ' checked.
        doc.Layers.Add("OTRA")
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"})
                               ' Cleared after Load so only the messages raised by the layer edit
                               ' are counted.
                               Answered.Clear()
                               Grid.CurrentCell = Grid.Rows(0).Cells(5)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "NOEXISTE"
                               ' Leaving the cell triggers the layer check; the missing NOEXISTE
                               ' layer brings up a single message box.
                               Grid.CurrentCell = Grid.Rows(0).Cells(1)
                               ' Exactly one message with this title was answered.
                               Assert.Equal({"Editor de Puntos"}, Answered)
                               ' The refused cell stays current, so the user is kept in the layer
                               ' column.
                               Assert.Equal(5, Grid.CurrentCell.ColumnIndex)
                               ' The editor is still open on the same cell, so the text can be
                               ' replaced directly.
                               Grid.EditingControl.Text = "OTRA"
                               Grid.CurrentCell = Grid.Rows(0).Cells(1)
                               Click("ActualPt")
                               ' The update writes the layer that now passes the check to the
                               ' point entity.
                               Assert.Equal("OTRA", pts(0).Layer)
                           End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheTableWithAnEditOffersToWriteItToThePoint()
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"})
                               Grid.CurrentCell = Grid.Rows(0).Cells(1)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "15"
                               Grid.CurrentCell = Grid.Rows(0).Cells(0)
                               ' Closing through the table's Accept button with an edit not yet
                               ' written: the question this raises is answered Yes by
                               ' DismissingMessages, so the edit reaches the point.
                               CType(Table, Tabpt).Accept.PerformClick()
                               Assert.Equal({15.0, 20.0, 1.0}, CType(pts(0).Coordinates, Double()))
                           End Sub)
    End Sub

    <Fact>
    Public Sub DeletingSelectedRowsErasesTheirPointsAndTexts()
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"})
                               ' Three points each with two texts make nine entities before the
                               ' deletion.
                               Dim count = doc.ModelSpace.Count
                               ' Only row 1 is selected, with no validation run, so only that
                               ' row's point goes.
                               SelectRows(1)
                               Click("DelPt")
                               Assert.True(pts(1).Deleted)
                               ' Deleting one row removes three entities: its point and its number
                               ' and description texts.
                               Assert.Equal(count - 3, doc.ModelSpace.Count)
                               ' The grid keeps the other two rows in their order.
                               Assert.Equal({"1", "3"}, Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                           End Sub)
    End Sub

    <Fact>
    Public Sub DeletingWithTheRepeatOptionsKeepsTheFirstOfEachRepeatedPoint()
        DismissingMessages(Sub()
                               ' Points 1 and 2 share x 10 and y 20 with different z; the last two
                               ' rows share the number "3", so each pair holds one repeat.
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 10.0, 20.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"}, {"3", 70.0, 80.0, 4.0, "PT"})
                               doc.SendCommand("(ValDatPtEd) ")
                               ' With no answer of its own, the delete options dialog is accepted
                               ' through its accept button with its default ticks.
                               Click("DelPt")
                               ' The first of each repeated pair stays and the second is deleted:
                               ' points 2 and 4.
                               Assert.Equal({False, True, False, True}, pts.Select(Function(p) p.Deleted))
                               Assert.Equal(2, Grid.Rows.Count)
                               ' Twelve entities minus two points with three entities each leaves
                               ' six.
                               Assert.Equal(6, doc.ModelSpace.Count)
                           End Sub)
    End Sub

    <Fact>
    Public Sub DeletingRepeatsTakesOnlyTheTickedKindAndCancellingDeletesNothing()
        ' Counts the showings of the options dialog, so the first can be cancelled and the second
        ' accepted.
        Dim opened = 0
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 10.0, 20.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"}, {"3", 70.0, 80.0, 4.0, "PT"})
                               doc.SendCommand("(ValDatPtEd) ")
                               Click("DelPt")
                               ' A cancelled options dialog deletes nothing, neither in the
                               ' drawing nor in the grid.
                               Assert.All(pts, Sub(p) Assert.False(p.Deleted))
                               Click("DelPt")
                               ' With repeated coordinates unticked, only the repeated number is
                               ' taken: the fourth point goes, while the point at the same x and y
                               ' as the first stays.
                               Assert.Equal({False, False, False, True}, pts.Select(Function(p) p.Deleted))
                               ' Four rows less one leaves three.
                               Assert.Equal(3, Grid.Rows.Count)
                           End Sub,
                           Sub(f)
                               Dim options = CType(f, DelptOpt)
                               opened += 1
                               If opened = 1 Then options.cancel.PerformClick() : Return
                               options.repcoord.CheckState = CheckState.Unchecked
                               options.accept.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub DeletingRepeatsDeletesTheSelectedRowsInGridAndDrawingOnlyWhenTicked()
        ' The same steps run twice on one document, once with the selected-rows option unticked
        ' and once ticked; the table is closed in between by DismissingMessages.
        For Each inSelected In {False, True}
            DismissingMessages(Sub()
                                   ' Rows 0 and 1 repeat coordinates; row 2 is unique and is the
                                   ' selected row.
                                   Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 10.0, 20.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"})
                                   doc.SendCommand("(ValDatPtEd) ")
                                   SelectRows(2)
                                   Click("DelPt")
                                   ' The repeat in row 1 goes either way; the selected, unrepeated
                                   ' row 2 is deleted from the drawing only when the option is
                                   ' ticked.
                                   Assert.Equal({False, True, inSelected}, pts.Select(Function(p) p.Deleted))
                                   ' The grid likewise loses row 2 only when the option is ticked.
                                   Assert.Equal(If(inSelected, {"1"}, {"1", "3"}), Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                               End Sub,
                               Sub(f)
                                   Dim options = CType(f, DelptOpt)
                                   options.CheckBox1.CheckState = If(inSelected, CheckState.Checked, CheckState.Unchecked)
                                   options.accept.PerformClick()
                               End Sub)
        Next
    End Sub

    <Fact>
    Public Sub InsertingABlockOnSelectedRowsPlacesOneReferencePerPointAndCanBeUndone()
        ' A 100 x 60 bitmap, whose preview text runs past 32767 characters.
        Dim dib = BitConverter.GetBytes(40).Concat(BitConverter.GetBytes(100)).Concat(BitConverter.GetBytes(60)).Concat(BitConverter.GetBytes(1S)).Concat(BitConverter.GetBytes(24S)).Concat(New Byte(24 + 18000 - 1) {}).ToArray()
        ' Each byte becomes two hex characters: 40 + 18024 = 18064 bytes... of header and data
        ' make a text of well over 32767 characters.
        doc.Blocks.Add(New Double() {0, 0, 0}, "PTO").Preview = BitConverter.ToString(dib).Replace("-", "")
        ' Captured inside the dialog so the test can check the preview the dialog built from the
        ' block's text.
        Dim preview As Image = Nothing
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"})
                               ' Rows 0 and 2 get a block; row 1 is left out.
                               SelectRows(0, 2)
                               Click("InsBlkPtSel")
                               Dim refs = doc.ModelSpace.OfType(Of AcadBlockReference)().ToList()
                               Assert.Equal(2, refs.Count)
                               Assert.All(refs, Sub(b) Assert.Equal("PTO", b.Name))
                               ' The 2 x 3 array is flattened row by row and compared with the
                               ' references' insertion points sorted by x, so each reference sits
                               ' exactly on its point.
                               Assert.Equal({{10.0, 20.0, 1.0}, {50.0, 60.0, 3.0}}.Cast(Of Double).ToArray(), refs.OrderBy(Function(b) b.InsertionPoint(0)).SelectMany(Function(b) b.InsertionPoint))
                               ' The image built from the preview text keeps the bitmap's width of
                               ' 100.
                               Assert.Equal(100, preview.Width)
                               ' DelBlks takes away the references just inserted, leaving none in
                               ' the drawing.
                               Click("DelBlks")
                               Assert.Empty(doc.ModelSpace.OfType(Of AcadBlockReference)())
                           End Sub,
                           Sub(f)
                               Dim blocks = CType(f, FrmBlkPt)
                               blocks.LstBlk.SelectedItem = "PTO"
                               preview = blocks.Image1.Image
                               blocks.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub ScaleOffsetAndRotationReachEveryBlockAndAnOffsetThatIsNoNumberIsRefused()
        ' A block must be defined for LstBlk to offer it.
        doc.Blocks.Add(New Double() {0, 0, 0}, "PTO")
        Dim refused As String = Nothing
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"})
                               SelectRows(0, 1)
                               Click("InsBlkPtSel")
                               ' The offset box refused "abc" and put "0" in its place.
                               Assert.Equal("0", refused)
                               Dim refs = doc.ModelSpace.OfType(Of AcadBlockReference)().OrderBy(Function(b) b.InsertionPoint(0)).ToList()
                               ' With the x offset refused and the y offset 0.5, each reference
                               ' sits at its point's x and at y plus 0.5: 20.5 and 40.5.
                               Assert.Equal({10.0, 20.5, 1.0, 30.0, 40.5, 2.0}, refs.SelectMany(Function(b) b.InsertionPoint))
                               ' Z scale keeps 1 since it is not set; x and y scale and rotation
                               ' keep the values typed.
                               Assert.All(refs, Sub(b) Assert.Equal({2.0, 3.0, 1.0, 1.5}, {b.XScaleFactor, b.YScaleFactor, b.ZScaleFactor, b.Rotation}))
                           End Sub,
                           Sub(f)
                               Dim blocks = CType(f, FrmBlkPt)
                               blocks.LstBlk.SelectedItem = "PTO"
                               ' Each value is typed and then the box is left, as when a user tabs
                               ' on, so each box's own check runs before OK.
                               For Each entry In {(blocks.TxbEscX, "2"), (blocks.TxbEscY, "3"), (blocks.TxbOffX, "abc"), (blocks.TxbOffY, "0.5"), (blocks.TxbRot, "1.5")}
                                   entry.Item1.Text = entry.Item2
                                   Raise(entry.Item1, "Leave")
                               Next
                               ' Read after the Leave, so it holds what the check left in the box.
                               refused = blocks.TxbOffX.Text
                               blocks.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub FittingABlockScalesItToTheGivenWidthAndHeightAndRefusesAZeroWidth()
        ' The block reaches (2, 3) at its maximum point, so fitting it to width 4 and height 6
        ' scales it by 4 / 2 = 2 and 6 / 3 = 2.
        doc.Blocks.Add(New Double() {0, 0, 0}, "PTO").MaxPoint = New Double() {2, 3, 0}
        Dim refused As String = Nothing
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"})
                               SelectRows(0)
                               Click("InsBlkPtSel")
                               ' A width of 0 is refused and the box shows 1.
                               Assert.Equal("1", refused)
                               Dim block = Assert.Single(doc.ModelSpace.OfType(Of AcadBlockReference)())
                               ' Both fitted scales come to 2, while z keeps 1.
                               Assert.Equal({2.0, 2.0, 1.0}, {block.XScaleFactor, block.YScaleFactor, block.ZScaleFactor})
                           End Sub,
                           Sub(f)
                               Dim blocks = CType(f, FrmBlkPt)
                               blocks.LstBlk.SelectedItem = "PTO"
                               ' The radio button is reached by its name among the form's
                               ' controls.
                               CType(blocks.Controls.Find("OptUnits", True)(0), RadioButton).PerformClick()
                               blocks.TxbWide.Text = "0"
                               Raise(blocks.TxbWide, "Leave")
                               refused = blocks.TxbWide.Text
                               blocks.TxbWide.Text = "4"
                               Raise(blocks.TxbWide, "Leave")
                               blocks.TxbHeight.Text = "6"
                               Raise(blocks.TxbHeight, "Leave")
                               blocks.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub JoiningSelectedRowsDrawsALineBetweenNeighboursAndCanBeUndone()
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"})
                               ' All three rows are joined in order, so neighbours 1-2 and 2-3
                               ' give two lines.
                               SelectRows(0, 1, 2)
                               Click("UnePt")
                               Dim lines = doc.ModelSpace.OfType(Of AcadLine)().ToList()
                               Assert.Equal(2, lines.Count)
                               ' The line ends sorted by x are 10, 30, 30 and 50: point 2 is
                               ' shared by both lines.
                               Assert.Equal({10.0, 30.0, 30.0, 50.0}, lines.SelectMany(Function(l) {l.StartPoint(0), l.EndPoint(0)}).OrderBy(Function(x) x))
                               ' With the dialog's defaults, lines are drawn at elevation 0, not
                               ' at the points' z.
                               Assert.All(lines, Sub(l) Assert.Equal(0.0, l.StartPoint(2)))
                               ' DelLines removes the lines just drawn.
                               Click("DelLines")
                               Assert.Empty(doc.ModelSpace.OfType(Of AcadLine)())
                           End Sub,
                           Sub(f) CType(f, FrmLinPt).CmbOK.PerformClick())
    End Sub

    <Fact>
    Public Sub JoiningSelectedRowsAsAClosed3DPolylineKeepsTheirElevations()
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PC"})
                               SelectRows(0, 1, 2)
                               Click("UnePt")
                               Dim polyline = Assert.Single(doc.ModelSpace.OfType(Of Acad3DPolyline)())
                               Assert.True(polyline.Closed)
                               ' With three values per vertex, indices 2, 5 and 8 are the z of
                               ' each vertex; with ChkElev ticked they keep the points' 1, 2 and
                               ' 3.
                               Assert.Equal({1.0, 2.0, 3.0}, {polyline.Coordinates(2), polyline.Coordinates(5), polyline.Coordinates(8)}.OrderBy(Function(z) z))
                           End Sub,
                           Sub(f)
                               Dim lines = CType(f, FrmLinPt)
                               CType(lines.Controls.Find("OptDib3DPol", True)(0), RadioButton).PerformClick()
                               lines.ChkElev.CheckState = CheckState.Checked
                               lines.ChkClosePol.CheckState = CheckState.Checked
                               lines.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub JoiningByDescriptionDrawsOnePolylineThroughThePointsOfEachChosenDescription()
        Dim offered As String() = Nothing
        DismissingMessages(Sub()
                               ' PI has three points and BM only one.
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "PI"}, {"3", 50.0, 60.0, 3.0, "BM"}, {"4", 70.0, 80.0, 4.0, "PI"})
                               Click("UnePtDesc")
                               ' The single BM point is left out of the offered descriptions, as
                               ' this assertion checks.
                               Assert.Equal({"PI"}, offered)
                               Dim polyline = Assert.Single(doc.ModelSpace.OfType(Of AcadLWPolyline)())
                               ' A light polyline holds only x and y pairs, so three points give
                               ' six values, checked in sorted order.
                               Assert.Equal({10.0, 20.0, 30.0, 40.0, 70.0, 80.0}, polyline.Coordinates.OrderBy(Function(x) x))
                           End Sub,
                           Sub(f)
                               Dim lines = CType(f, FrmLinPt)
                               offered = lines.LstCve1.Items.Cast(Of String)().ToArray()
                               lines.CmbL1L2All.PerformClick()
                               CType(lines.Controls.Find("OptDibPol", True)(0), RadioButton).PerformClick()
                               lines.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub JoiningByDescriptionKeepsEachDescriptionsOwnElevationChoice()
        DismissingMessages(Sub()
                               ' Each description has two points, so each can be joined.
                               Load({"1", 10.0, 20.0, 1.0, "ARB"}, {"2", 30.0, 40.0, 2.0, "ARB"}, {"3", 50.0, 60.0, 3.0, "POSTE"}, {"4", 70.0, 80.0, 4.0, "POSTE"})
                               Click("UnePtDesc")
                               Dim polyline = Assert.Single(doc.ModelSpace.OfType(Of Acad3DPolyline)())
                               Assert.Equal({1.0, 2.0}, {polyline.Coordinates(2), polyline.Coordinates(5)}.OrderBy(Function(z) z))
                               ' POSTE, left with default settings, gives one plain line at z 0 at
                               ' both ends.
                               Assert.Equal({0.0, 0.0}, doc.ModelSpace.OfType(Of AcadLine)().SelectMany(Function(l) {l.StartPoint(2), l.EndPoint(2)}))
                           End Sub,
                           Sub(f)
                               Dim lines = CType(f, FrmLinPt)
                               lines.CmbL1L2All.PerformClick()
                               ' Selecting a description makes it the one whose settings the
                               ' following choices change.
                               lines.LstCve2.SelectedItem = "ARB"
                               CType(lines.Controls.Find("OptDib3DPol", True)(0), RadioButton).PerformClick()
                               lines.ChkElev.CheckState = CheckState.Checked
                               ' Switching to POSTE before OK leaves POSTE with its own untouched
                               ' settings.
                               lines.LstCve2.SelectedItem = "POSTE"
                               lines.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub LineSettingsSavedToAConfigurationFileAreReadBackAndDrawnByDescription()
        ' A unique temporary path, so no earlier run's file can be read back.
        FileAnswer = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dpt")
        Dim readBack As String() = Nothing
        DismissingMessages(Sub()
                               ' PI has three points and BM two, so a closed polyline through PI
                               ' has three vertices.
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "PI"}, {"3", 50.0, 60.0, 3.0, "BM"}, {"4", 70.0, 80.0, 4.0, "BM"}, {"5", 90.0, 5.0, 5.0, "PI"})
                               Click("UnePtDesc")
                               Assert.Equal({"PI"}, readBack)
                               Dim polyline = Assert.Single(doc.ModelSpace.OfType(Of Acad3DPolyline)())
                               Assert.True(polyline.Closed)
                               ' Three vertices of three values each give nine coordinates; BM
                               ' draws nothing.
                               Assert.Equal(9, polyline.Coordinates.Length)
                           End Sub,
                           Sub(f)
                               Dim lines = CType(f, FrmLinPt)
                               lines.CmbL1L2All.PerformClick()
                               lines.LstCve2.SelectedItem = "PI"
                               CType(lines.Controls.Find("OptDib3DPol", True)(0), RadioButton).PerformClick()
                               lines.ChkClosePol.CheckState = CheckState.Checked
                               ' BM is selected and moved back to list 1, so the saved settings
                               ' hold PI only.
                               lines.LstCve2.SelectedItem = "BM"
                               lines.CmbL2L1.PerformClick()
                               lines.Save.PerformClick()
                               ' All descriptions are moved back before Open, so the list read
                               ' back shows what the file restored.
                               lines.CmbL2L1All.PerformClick()
                               lines.Open.PerformClick()
                               readBack = lines.LstCve2.Items.Cast(Of String)().ToArray()
                               lines.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub HostHidesShowsAndUnloadsTheTableThenReportsThatNothingIsLoaded()
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"})
                               ' A separate instance of the plug-in's host class, whose methods
                               ' act on the one table already open.
                               Dim host As New EdPt20.Application()
                               Table.Hide()
                               host.UnHideEdPt()
                               Assert.True(Table.Visible)
                               host.UnloadEdPt()
                               ' After UnloadEdPt no form named Tabpt is open.
                               Assert.Null(Table)
                               Answered.Clear()
                               doc.SendCommand("(ShowEdPt) ")
                               ' Showing with nothing loaded brings one message with this title,
                               ' spelled with a small p unlike the layer message.
                               Assert.Equal({"Editor de puntos"}, Answered)
                           End Sub)
    End Sub

    <Fact>
    Public Sub ValidationPadsPointNumbersAndLeavesTheTableSortedByNumber()
        DismissingMessages(Sub()
                               Load({"12", 10.0, 20.0, 1.0, "PI"}, {"3", 30.0, 40.0, 2.0, "BM"}, {"1", 50.0, 60.0, 3.0, "PC"})
                               doc.SendCommand("(ValDatPtEd) ")
                               ' Padding goes to the width of the longest number, "12", so "1" and
                               ' "3" become " 1" and " 3", and the rows end sorted by number.
                               Assert.Equal({" 1", " 3", "12"}, Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                           End Sub)
    End Sub

    <Fact>
    Public Sub SortingTheDescriptionColumnBreaksTiesByPointNumber()
        DismissingMessages(Sub()
                               Load({"2", 10.0, 20.0, 1.0, "PI"}, {"1", 30.0, 40.0, 2.0, "PI"}, {"3", 50.0, 60.0, 3.0, "BM"})
                               ' Sorting by description puts BM before PI, and the two PI rows
                               ' keep number order, 1 before 2.
                               Grid.Sort(Grid.Columns(4), System.ComponentModel.ListSortDirection.Ascending)
                               Assert.Equal({"3", "1", "2"}, Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                           End Sub)
    End Sub

    <Fact>
    Public Sub MovingEveryDescriptionAcrossInsertsTheSymbolOfEachOnItsPoints()
        ' Two blocks, so each description can get a different one.
        doc.Blocks.Add(New Double() {0, 0, 0}, "PTO")
        doc.Blocks.Add(New Double() {0, 0, 0}, "BANCO")
        Dim chosen As String() = Nothing
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PI"})
                               Click("InsBlkPtDesc")
                               ' Moving all descriptions across lists them sorted: BM before PI.
                               Assert.Equal({"BM", "PI"}, chosen)
                               ' Sorted by x, the PI points at 10 and 50 get PTO and the BM point
                               ' at 30 gets BANCO.
                               Assert.Equal({"PTO", "BANCO", "PTO"}, doc.ModelSpace.OfType(Of AcadBlockReference)().OrderBy(Function(b) b.InsertionPoint(0)).Select(Function(b) b.Name))
                           End Sub,
                           Sub(f)
                               Dim blocks = CType(f, FrmBlkPt)
                               blocks.CmbL1L2All.PerformClick()
                               chosen = blocks.LstCve2.Items.Cast(Of String)().ToArray()
                               blocks.LstCve2.SelectedItem = "BM"
                               blocks.LstBlk.SelectedItem = "BANCO"
                               blocks.LstCve2.SelectedItem = "PI"
                               blocks.LstBlk.SelectedItem = "PTO"
                               blocks.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub SymbolSettingsSavedToAConfigurationFileAreReadBackAndInsertedByDescription()
        ' The block must exist for LstBlk to select it and for the insertions.
        doc.Blocks.Add(New Double() {0, 0, 0}, "PTO")
        ' A unique path that the Save answer writes and the Open answer reads.
        FileAnswer = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dpt")
        Dim readBack As String() = Nothing
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"}, {"3", 50.0, 60.0, 3.0, "PI"})
                               ' Under es-ES the scale typed as "0,5" is read with a comma as
                               ' decimal separator.
                               InSpanish(Sub() Click("InsBlkPtDesc"))
                               Assert.Equal({"PI"}, readBack)
                               ' The saved file starts with the ***DATPT line.
                               Assert.Equal("***DATPT", IO.File.ReadLines(FileAnswer).First())
                               Dim refs = doc.ModelSpace.OfType(Of AcadBlockReference)().ToList()
                               ' Only PI is restored, so references land on the PI points at x 10
                               ' and 50.
                               Assert.Equal({10.0, 50.0}, refs.Select(Function(b) b.InsertionPoint(0)).OrderBy(Function(x) x))
                               ' The scale saved and read back is 0.5.
                               Assert.All(refs, Sub(b) Assert.Equal(0.5, b.XScaleFactor))
                           End Sub,
                           Sub(f)
                               Dim blocks = CType(f, FrmBlkPt)
                               blocks.LstCve1.ClearSelected()
                               blocks.LstCve1.SelectedItem = "PI"
                               blocks.CmbL1L2.PerformClick()
                               blocks.LstBlk.SelectedItem = "PTO"
                               blocks.TxbEscX.Text = "0,5"
                               blocks.TxbEscX.Focus()
                               blocks.TxbEscY.Focus()
                               CType(blocks.Toolbar1.Items("Save"), ToolStripButton).PerformClick()
                               blocks.CmbL2L1All.PerformClick()
                               blocks.LstBlk.SelectedItem = Nothing
                               CType(blocks.Toolbar1.Items("Open"), ToolStripButton).PerformClick()
                               readBack = blocks.LstCve2.Items.Cast(Of String)().ToArray()
                               blocks.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub OpeningAConfigurationFileDefinesAMissingBlockFromTheDrawingFileItNames()
        ' An empty file with a .dwg name; the dialog only needs a file at that path.
        Dim dwg = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dwg")
        IO.File.WriteAllText(dwg, "")
        FileAnswer = IO.Path.ChangeExtension(dwg, ".dpt")
        ' The configuration names the PI description, the drawing file and a block named after
        ' that file without its extension.
        IO.File.WriteAllLines(FileAnswer, {"***DATPT", "PI," & dwg & "," & IO.Path.GetFileNameWithoutExtension(dwg) & ",256,ByLayer,0,0,1,1,1,1,1,0,0,0,-1,0,0,0"})
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"})
                               Click("InsBlkPtDesc")
                               ' The block was missing from the drawing, so Open defines it from
                               ' the named file and one reference of it is inserted on the PI
                               ' point.
                               Assert.Equal(IO.Path.GetFileNameWithoutExtension(dwg), Assert.Single(doc.ModelSpace.OfType(Of AcadBlockReference)()).Name)
                           End Sub,
                           Sub(f)
                               Dim blocks = CType(f, FrmBlkPt)
                               CType(blocks.Toolbar1.Items("Open"), ToolStripButton).PerformClick()
                               blocks.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub PointsWithoutDescriptionAreReportedWhenGroupedAndSortedAndADescriptionTypedInIsWritten()
        DismissingMessages(Sub()
                               Dim pts = Load({"1", 10.0, 20.0, 1.0, ""}, {"2", 30.0, 40.0, 2.0, ""})
                               ' nil in column 5 leaves the two rows with no description at all.
                               doc.SendCommand("(TxtCellEdPt 1 5 nil) (TxtCellEdPt 2 5 nil) ")
                               Answered.Clear()
                               Click("UnePtDesc")
                               ' Grouping by description reports two modal forms for points with
                               ' none.
                               Assert.Equal(2, Answered.Count)
                               Grid.Sort(Grid.Columns(4), System.ComponentModel.ListSortDirection.Ascending)
                               ' Both descriptions are empty, so the sort's tie on number puts
                               ' point 1 first, and row 0 is the first point.
                               Grid.CurrentCell = Grid.Rows(0).Cells(4)
                               Grid.BeginEdit(True)
                               Grid.EditingControl.Text = "ARB"
                               Grid.CurrentCell = Grid.Rows(0).Cells(0)
                               ' The description typed in is written to the point before grouping
                               ' again.
                               Click("ActualPt")
                               Click("UnePtDesc")
                               Dim types As Object = Nothing, values As Object = Nothing
                               pts(0).GetXData("CVL_PUNTO", types, values)
                               ' Index 2 of the XData holds the description.
                               Assert.Equal("ARB", values(2))
                           End Sub)
    End Sub

    <Fact>
    Public Sub ExportingTheTableWritesItsVisibleColumnsToTheChosenFile()
        ' A unique path with an .xlsx extension; the file dialog answer saves the export there.
        FileAnswer = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        DismissingMessages(Sub()
                               Load({"1", 10.5, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"})
                               Click("Exptab")
                               Dim sheet = New NPOI.XSSF.UserModel.XSSFWorkbook(FileAnswer).GetSheetAt(0)
                               ' Each row shows number, x, y, z, description and layer; the handle
                               ' and the last column are left out.
                               Assert.Equal({"1 10.5 20 1 PI PUNTOS", "2 30 40 2 BM PUNTOS"}, {0, 1}.Select(Function(r) String.Join(" ", sheet.GetRow(r).Cells)))
                           End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingAColourAndALayerInTheLineDialogAppliesThemToTheLines()
        doc.Lisp.ColorDialogAnswer = 155
        Dim swatch As Color
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"})
                               SelectRows(0, 1)
                               InSpanish(Sub() Click("UnePt"))
                               ' The button's back colour shows the chosen colour.
                               Assert.Equal(Color.FromArgb(255, 64, 96, 128), swatch)
                               Dim line = Assert.Single(doc.ModelSpace.OfType(Of AcadLine)())
                               ' The line gets colour 155 and the chosen layer.
                               Assert.Equal(155, line.color)
                               Assert.Equal("PUNTOS", line.Layer)
                           End Sub,
                           Sub(f)
                               Dim lines = CType(f, FrmLinPt)
                               lines.CmbSelColor.PerformClick()
                               swatch = lines.CmbSelColor.BackColor
                               lines.CboLayer.SelectedItem = "PUNTOS"
                               lines.CmbOK.PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub TheLayerAndLineTypeImagesOpenTheHostManagersAndWhatIsChosenReachesEveryLineAndBlock()
        ' One answer serves both dialogs; f.Name tells them apart, so each gets its own layer and
        ' line type.
        doc.Blocks.Add(New Double() {0, 0, 0}, "PTO")
        DismissingMessages(Sub()
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.0, 40.0, 2.0, "BM"})
                               SelectRows(0, 1)
                               Click("UnePt")
                               Click("InsBlkPtSel")
                               Dim line = Assert.Single(doc.ModelSpace.OfType(Of AcadLine)())
                               ' The line takes the layer and line type created for FrmLinPt.
                               Assert.Equal({"NUEVAFrmLinPt", "DASHEDFrmLinPt"}, {line.Layer, line.Linetype})
                               ' Every block reference takes those created for FrmBlkPt.
                               Assert.All(doc.ModelSpace.OfType(Of AcadBlockReference)(), Sub(b) Assert.Equal({"NUEVAFrmBlkPt", "DASHEDFrmBlkPt"}, {b.Layer, b.Linetype}))
                               ' Each dialog's layer image sends one _layer command, two in all.
                               Assert.Equal(2, doc.CommandLog.Where(Function(c) c = "(command ""_layer"")").Count())
                               Assert.Equal(2, doc.CommandLog.Where(Function(c) c = "(command ""_linetype"")").Count())
                           End Sub,
                           Sub(f)
                               ' What the user makes in the host's managers, which the stand-in does not draw.
                               doc.Layers.Add("NUEVA" & f.Name)
                               ' Made before the images are clicked, so the combos can offer them
                               ' afterwards.
                               doc.Linetypes.Add("DASHED" & f.Name)
                               For Each image In {"ImgLayerDialog", "ImgLtypeDialog"}
                                   ' Clicking the images sends the host's _layer and _linetype
                                   ' commands.
                                   Raise(f.Controls.Find(image, True)(0), "Click")
                               Next
                               CType(f.Controls.Find("CboLayer", True)(0), ComboBox).SelectedItem = "NUEVA" & f.Name
                               CType(f.Controls.Find("CboLineType", True)(0), ComboBox).SelectedItem = "DASHED" & f.Name
                               ' Only the blocks dialog needs a block before OK.
                               If TypeOf f Is FrmBlkPt Then CType(f, FrmBlkPt).LstBlk.SelectedItem = "PTO"
                               CType(f.Controls.Find("CmbOK", True)(0), Button).PerformClick()
                           End Sub)
    End Sub

    <Fact>
    Public Sub ShowingSelectedRowsInTheDrawingHandsTheirPointsToTheHostAndPickingPointsHandsBack()
        DismissingMessages(Sub()
                               ' x 30.5 checks that the list handed over holds a decimal number
                               ' and not a comma text.
                               Load({"1", 10.0, 20.0, 1.0, "PI"}, {"2", 30.5, 40.0, 2.0, "BM"})
                               SelectRows(1)
                               ' Run under es-ES, so the coordinates must still reach LISP as
                               ' numbers.
                               InSpanish(Sub() Click("SelRows"))
                               ' Showing rows in the drawing hides the table.
                               Assert.False(Table.Visible)
                               ' The selected row's point lands in *-l-* as a list of one entry.
                               Dim handedOn = Assert.Single(CType(doc.Lisp.Evaluate("*-l-*"), Object()))
                               ' The entry holds the point's x and y.
                               Assert.Equal({30.5, 40.0}, CType(handedOn, Object()).Select(Function(v) CDbl(v)))
                               ' The host is then asked to run locptseled on that list.
                               Assert.Contains("(locptseled *-l-*) ", doc.CommandLog)
                               Table.Show()
                               ' Picking points hides the table again and sends locptsel.
                               Click("SelPts")
                               Assert.False(Table.Visible)
                               Assert.Contains("(locptsel) ", doc.CommandLog)
                           End Sub)
    End Sub

End Class
