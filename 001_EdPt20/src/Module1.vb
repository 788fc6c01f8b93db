Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Module Module1
    ''' <summary>
    ''' Holds one survey point: its number or name and its coordinates. XYZ is Nothing until
    ''' Initialize is called.
    ''' </summary>
    Structure DatPt                                             ' Definición de estructura DatPt 
        Dim n As String                                         ' Nombre del punto
        Dim XYZ() As Double                                     ' Coordenadas del punto
        ''' <summary>
        ''' Makes XYZ a three-element array, indices 0 to 2, for X, Y and Z. The coordinates must
        ''' not be written before this runs.
        ''' </summary>
        Public Sub Initialize()
            ReDim XYZ(2)
        End Sub
    End Structure
    ''' <summary>
    ''' Holds the symbol settings for one point type. These are the values that OpenFileDatPt reads
    ''' and SaveFileDatPt writes, one comma-separated line per type.
    ''' </summary>
    Structure BlkData
        Dim Desc As String                                      ' Descripción del punto
        Dim fname As String                                     ' Ruta del archivo dwg del block que lo representa
        Dim blkName As String                                   ' Nombre del block que representa graficamente el punto
        Dim Color As Integer                                    ' color al insertar block que representa al punto
        Dim LineType As String                                  ' Tipo de línea al insertar el block
        Dim Layer As String                                     ' Capa de inserción
        Dim Rot As Double                                       ' rotación
        Dim EscXYZ() As Double                                  ' Escalas de insert para eje X,Y,Z
        Dim Width As Double                                     ' Ancho calculado de la simbología
        Dim Height As Double                                    ' Alto de la simbología
        Dim OffXYZ() As Double                                  ' Desplazamientos para eje X,Y,Z
        Dim Datp() As DatPt                                     ' Arreglo de puntos de configuración si el tipo de objeto es polilínea
        Dim bEsc As Boolean                                     ' Bandera de escala
        Dim bElev As Boolean                                    ' Bandera de elevación
        Dim bClosePol As Boolean                                ' Bandera de cerrado de polilínea
        Dim objlin As Short                                     ' tipo de línea: blck = 0, lin =-1, pol = 1
        Dim Selected As Boolean
        ''' <summary>
        ''' Gives the scale and offset arrays three elements each. OpenFileDatPt calls this before
        ''' it fills EscXYZ and OffXYZ from the file, so each loaded entry gets its own arrays.
        ''' </summary>
        Public Sub Initialize()
            ReDim EscXYZ(2)
            ReDim OffXYZ(2)
        End Sub
    End Structure
    ''' <summary>
    ''' Wraps a raw window handle so it can be passed wherever Windows Forms asks for an
    ''' IWin32Window. For example, the AutoCAD main window can be given as the owner of a form.
    ''' </summary>
    Public Class WindowWrapper                                  ' Clase  para creación ventanas flotantes
        Implements IWin32Window
        Private _hwnd As IntPtr
        Public Sub New(ByVal handle As IntPtr)
            _hwnd = handle
        End Sub
        ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Orders grid rows by the text of columns 1, 2 and 3 in turn. Each later column only breaks
    ''' ties left by the one before it.
    ''' </summary>
    Public Class XYZComparer
        Implements IComparer
        Private sortOrderModifier As Integer = 1
        ''' <summary>
        ''' A descending order flips the sign of every comparison. Any other SortOrder leaves the
        ''' modifier at 1, which keeps the ascending order.
        ''' </summary>
        Public Sub New(ByVal sortOrder As SortOrder)
            If sortOrder = SortOrder.Descending Then
                sortOrderModifier = -1
            ElseIf sortOrderModifier = 1 Then
                sortOrderModifier = 1
            End If
        End Sub
        ''' <summary>
        ''' The grid calls this with DataGridViewRow objects. Cell values are turned to text and
        ''' compared with String.Compare, which uses the current culture, so the ordering is
        ''' textual.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim RowX As DataGridViewRow = DirectCast(x, DataGridViewRow)
            Dim RowY As DataGridViewRow = DirectCast(y, DataGridViewRow)
            Dim result As Integer = String.Compare(Convert.ToString(RowX.Cells(1).Value), Convert.ToString(RowY.Cells(1).Value))
            If result = 0 Then
                result = String.Compare(Convert.ToString(RowX.Cells(2).Value), Convert.ToString(RowY.Cells(2).Value))
                If result = 0 Then
                    result = String.Compare(Convert.ToString(RowX.Cells(3).Value), Convert.ToString(RowY.Cells(3).Value))
                End If
            End If
            Return (result * sortOrderModifier)
        End Function
    End Class
    ''' <summary>
    ''' Works like XYZComparer but stops after columns 1 and 2, so column 3 never affects the order.
    ''' </summary>
    Public Class XYComparer
        Implements IComparer
        Private sortOrderModifier As Integer = 1
        Public Sub New(ByVal sortOrder As SortOrder)
            If sortOrder = sortOrder.Descending Then
                sortOrderModifier = -1
            ElseIf sortOrderModifier = 1 Then
                sortOrderModifier = 1
            End If
        End Sub
        ''' <summary>
        ''' Compares the text of column 1 first, and uses column 2 only when column 1 is equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim RowX As DataGridViewRow = DirectCast(x, DataGridViewRow)
            Dim RowY As DataGridViewRow = DirectCast(y, DataGridViewRow)
            Dim result As Integer = String.Compare(Convert.ToString(RowX.Cells(1).Value), Convert.ToString(RowY.Cells(1).Value))
            If result = 0 Then
                result = String.Compare(Convert.ToString(RowX.Cells(2).Value), Convert.ToString(RowY.Cells(2).Value))
            End If
            Return (result * sortOrderModifier)
        End Function
    End Class
    ''' <summary>
    ''' Orders rows by column 4 without regard to case, and breaks ties with the text of column 0.
    ''' </summary>
    Public Class DescComparer
        Implements IComparer
        Private sortOrderModifier As Integer = 1
        Public Sub New(ByVal sortOrder As SortOrder)
            If sortOrder = sortOrder.Descending Then
                sortOrderModifier = -1
            ElseIf sortOrderModifier = 1 Then
                sortOrderModifier = 1
            End If
        End Sub
        ''' <summary>
        ''' An empty column-4 cell is read as an empty string, so rows with no value there sort
        ''' together ahead of rows that have one in ascending order.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim RowX As DataGridViewRow = DirectCast(x, DataGridViewRow)
            Dim RowY As DataGridViewRow = DirectCast(y, DataGridViewRow)
            Dim result As Integer
            Dim cvex As String = ""
            Dim cvey As String = ""
            If Not RowX.Cells(4).Value Is Nothing Then cvex = CStr(RowX.Cells(4).Value)
            If Not RowY.Cells(4).Value Is Nothing Then cvey = CStr(RowY.Cells(4).Value)
            result = String.Compare(cvex, cvey, True)
            If result = 0 Then
                result = String.Compare((RowX.Cells(0).Value).ToString, (RowY.Cells(0).Value).ToString)
            End If
            Return (result * sortOrderModifier)
        End Function
    End Class
    ''' <summary>
    ''' Sort choices that can be stored in sortmode. IniEditPt resets sortmode to optsortnumb.
    ''' </summary>
    Public Enum Sortvar
        optsortnumb = 0
        optsortcoordx = 1
        optsortcoordy = 2
        optsortcoordxy = 3
        optsortcoordz = 4
        optsortdesc = 5
    End Enum
    Private Const HWND_TOPMOST As Short = -1
    Private Const HWND_NOTOPMOST As Short = -2
    Private Const SWP_NOACTIVATE As Short = &H10
    Private Const SWP_SHOWWINDOW As Short = &H40
    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' Indices 1 to 255 are filled by InitRGB as "r g b" strings of fractions. Index 0 is never
    ''' assigned, and ACItoRGB deals with colour 0 before it reads the table.
    ''' </summary>
    Public gRGB(255) As String                                  ' Arreglo de colores AuoCAD RGB
    Public gTabpt As Tabpt
    ''' <summary>
    ''' Used as the 1-based row count in every loop over the grid here. It must match the number of
    ''' data rows in gss, or GetValueCell will read past the last row.
    ''' </summary>
    Public gLthPt As Integer                                    ' Total puntos cargados
    Public ascend As Boolean                                    ' Ordenamiento ascendente
    Public sswidth As Integer
    Public ssmaxheight As Integer
    Public gRow, gMaxCol As Integer
    Public cadApp As AcadApplication
    Public WithEvents cadDoc As AcadDocument
    Public gModified As Boolean
    Public gDelPtOpt As Short
    Public gbAccept As Boolean
    Public gbPtNumRep As Boolean                                ' Bandera de numero de punto repetido
    Public gbPtCoordRep As Boolean                              ' Bandera de coordenadas repetidas
    Public gAcadVer As Short
    ''' <summary>
    ''' Settings for all point types. GetDatPt searches this array by Desc, and OpenFileDatPt writes
    ''' loaded entries back into it.
    ''' </summary>
    Public gBlkDat() As BlkData
    Public gSelBlkPt As AcadSelectionSet
    Public gSelLinPt As AcadSelectionSet
    Public gbSelPt As Boolean
    Public gbFrmBlkPt As Boolean
    ''' <summary>
    ''' Set as a side effect of GetDatPt to the index of the last match. OpenFileDatPt relies on it
    ''' to know which gBlkDat entry to overwrite or mark.
    ''' </summary>
    Public gIndx As Integer
    Public gPtCoords() As Module1.DatPt
    Public gFrmLinPt As FrmLinPt
    Public gFrmBlkPt As FrmBlkPt
    Public gfrmDelptOpt As DelptOpt
    ''' <summary>
    ''' The grid that every helper in this module reads and writes. It must be assigned before
    ''' IniEditPt, the sort routines or ValData are called.
    ''' </summary>
    Public gss As DataGridView
    Public gVl As VLAX
    Public sortmode As Module1.Sortvar

    Public Sub Main_Renamed()

    End Sub
    Private Sub cadDoc_BeginClose(ByRef Cancel As Boolean)

    End Sub
    ''' <summary>
    ''' Errors are ignored throughout this routine. That includes a failure to attach to AutoCAD,
    ''' which leaves cadApp as it was.
    ''' </summary>
    Public Sub IniEditPt()                                      ' Inicialización de variables generales del form Editor de puntos
        On Error Resume Next
        gMaxCol = 8                                             ' columnas máximas del datagridview
        gAcadVer = 2000
        Dim rh As Integer
        Dim i, wd As Short
        With gss
        End With
        wd = 0
        ' Adds up the widths of the first six grid columns.
        For i = 1 To 6
            wd = wd + gss.Columns(i - 1).Width
        Next i
        sswidth = wd
        rh = 0
        ' Adds up the heights of the first gLthPt rows.
        For i = 1 To gLthPt
            rh = rh + gss.Rows(i - 1).Height
        Next i
        sswidth = rh
        ' Caps the value at 4800. For example, rows summing to 5200 give ssmaxheight 4800, and
        ' rows summing to 3000 give 3000.
        If sswidth < 4800 Then ssmaxheight = sswidth Else ssmaxheight = 4800
        sortmode = Module1.Sortvar.optsortnumb
        ascend = True
        gss.Rows(0).Cells(0).Selected = True
        gTabpt.ToolStrip1.Items("ActualPt").Enabled = False
        gModified = False
        ' Attaches to an AutoCAD instance that is already running and registered under this
        ' ProgID, instead of starting a new one. Its active document then becomes the target of
        ' the command calls below.
        cadApp = GetObject(, "AutoCAD.Application.21")
        cadDoc = cadApp.ActiveDocument
    End Sub                        ' Inicialización de valores 
    ''' <summary>
    ''' Does nothing on an empty list. Otherwise the grid's own sort orders rows by the point-number
    ''' column, which PadTextNum has made text of equal width.
    ''' </summary>
    Public Sub sortnumb()
        If gLthPt = 0 Then Exit Sub
        gss.Sort(gss.Columns(0), System.ComponentModel.ListSortDirection.Ascending)    ' ordenamiento de numeros asc
    End Sub                                         ' Ordenamiento de acuerdo al número
    Public Sub sortcoord()                                      ' Ordenamiento de acuerdo a las coordenadas
        If gLthPt = 0 Then Exit Sub
        gss.Sort(New XYZComparer(System.Windows.Forms.SortOrder.Ascending))             ' ordenamiento de coordendas asc
    End Sub
    ''' <summary>
    ''' Left-pads every point number with spaces to the length of the longest one, so the number
    ''' column sorts as text of one width. For example, "7", "12" and "105" become "  7", " 12" and
    ''' "105".
    ''' </summary>
    Public Sub PadTextNum()                                     ' Padding del número de punto
        Dim mx, l, pd As Integer
        Dim r As DataGridViewRow
        mx = 0
        ' First pass: turns every number cell into a string, with Nothing becoming "", and records
        ' the greatest length.
        For Each r In gss.Rows
            If r.Cells(0).Value Is Nothing Then
                r.Cells(0).Value = ""
            Else
                r.Cells(0).Value = r.Cells(0).Value.ToString                           ' se convierte a string valores del datagridview
            End If
            l = r.Cells(0).Value.ToString.Length
            If l > mx Then mx = l
        Next
        ' When every number cell is empty there is nothing to pad.
        If mx = 0 Then Exit Sub
        For Each r In gss.Rows
            ' Empty cells stay empty and are not padded to spaces.
            If String.IsNullOrEmpty(CStr(r.Cells(0).Value)) Then Continue For
            l = r.Cells(0).Value.ToString.Length
            pd = mx - l
            If pd > 0 Then
                r.Cells(0).Value = r.Cells(0).Value.ToString.PadLeft(mx)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Flags repeated coordinates and repeated point numbers. It sets gbPtNumRep and gbPtCoordRep
    ''' and shows one warning with both counts. It leaves the grid sorted by point number.
    ''' </summary>
    Public Sub ValData()                                        ' Validación de datos
        Dim rw, ij As Integer
        Dim i, j, coordRepCnt, numRepCnt As Short
        Dim Ax As String = ""
        Dim rn As String
        Dim Ex, Ny As Double
        ' Padding must come first so that the later number sort and the text comparisons line up.
        PadTextNum()
        sortcoord()
        ' The helpers are 1-based, so row 1, column 2 is Rows(0).Cells(1), the X value. Column 3
        ' is Y.
        Ex = GetValueCell(1, 2)                                 ' 1er. registro de la X
        Ny = GetValueCell(1, 3)                                 ' 1er. registro de la Y
        numRepCnt = 0
        coordRepCnt = 0
        ' Rows are sorted by coordinates, so matching points sit next to each other. The inner
        ' While advances j over a whole run, and the For then continues from the row after the
        ' run.
        For j = 1 To gLthPt                                     ' verificación  de  coordenadas
            i = j
            rw = gLthPt
            ' A run goes on while the next row's X and Y both lie within 0.001 of the first row of
            ' the run. For example, 100.0004 and 100.0009 fall in the same run as 100.0000.
            While j < gLthPt AndAlso Math.Abs(Ex - GetValueCell(j + 1, 2)) < 0.001 AndAlso Math.Abs(Ny - GetValueCell(j + 1, 3)) < 0.001
                j = j + 1
                coordRepCnt = coordRepCnt + 1
            End While
            ' The run spans rows i to j. These are turned into 0-based indices to paint their X
            ' and Y cells red. The extra increment means a run of 3 rows adds 3 to coordRepCnt: 2 from
            ' the While and 1 here.
            If i <> j Then                                      ' Hay puntos repetidos
                For ij = i - 1 To j - 1
                    gss.Rows(ij).Cells(1).Style.ForeColor = Color.Red
                    gss.Rows(ij).Cells(2).Style.ForeColor = Color.Red
                Next
                coordRepCnt = coordRepCnt + 1
            End If
            ' Loads the next row's X and Y as the reference point for the next run.
            If j + 1 <= gLthPt Then
                Ex = CDbl(GetValueCell(j + 1, 2))
                Ny = CDbl(GetValueCell(j + 1, 3))
            End If
        Next
        ' Re-sorts by number so that equal point numbers become adjacent. Numbers are compared
        ' trimmed and without regard to case, and an empty reference number never starts a run.
        sortnumb()                                              ' validación de número de punto
        rn = Trim(CStr(GetValueCell(1, 1)))
        For j = 1 To gLthPt
            i = j
            While j < gLthPt AndAlso StrComp(rn, "") <> 0 AndAlso StrComp(rn, Trim(CStr(GetValueCell(j + 1, 1))), CompareMethod.Text) = 0
                j = j + 1
                numRepCnt = numRepCnt + 1
            End While
            If i <> j Then
                For ij = i - 1 To j - 1
                    gss.Rows(ij).Cells(0).Style.ForeColor = Color.Red
                Next
                numRepCnt = numRepCnt + 1
            End If
            If j + 1 <= gLthPt Then
                rn = Trim(CStr(GetValueCell(j + 1, 1)))
            End If
        Next
        gbPtNumRep = False
        gbPtCoordRep = False
        ' Str puts a leading space before positive counts, so the message reads "Existen  3 ..."
        ' with two spaces.
        If numRepCnt <> 0 Then
            gbPtNumRep = True
            Ax = "Existen " & Str(numRepCnt) & " números de punto repetidos. "
        End If
        If coordRepCnt <> 0 Then
            gbPtCoordRep = True
            If numRepCnt <> 0 Then
                Ax = Ax & Str(coordRepCnt) & " puntos con coordenadas repetidas."
            Else
                Ax = "Existen " & Str(coordRepCnt) & " puntos con coordenadas repetidas."
            End If
        End If
        If coordRepCnt <> 0 Or numRepCnt <> 0 Then
            MsgBox(Ax, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Editor de Puntos")
        End If
    End Sub
    ''' <summary>
    ''' Row and column are 1-based. SetCellValue(1, 1, v) writes Rows(0).Cells(0).
    ''' </summary>
    Public Sub SetCellValue(ByVal nR As Integer, ByVal nC As Integer, ByVal objVal As Object)
        gss.Rows(nR - 1).Cells(nC - 1).Value = objVal                                   ' Asignación de valor al datagridview
    End Sub
    ''' <summary>
    ''' Colours every cell of the 1-based row: LightYellow when Terrp is True and LightSalmon
    ''' otherwise.
    ''' </summary>
    Public Sub BackGCell(ByRef Row As Integer, ByRef Terrp As Boolean)
        Dim c As DataGridViewCell
        For Each c In gss.Rows(Row - 1).Cells
            If Terrp Then
                c.Style.BackColor = Color.LightYellow
            Else
                c.Style.BackColor = Color.LightSalmon
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs a Lisp expression through the AcadUnsupp interface. When acadunsupp.arx can be neither
    ''' found loaded nor loaded, the command is silently dropped.
    ''' </summary>
    Public Sub LispCmd(ByRef Cmd As String)
        Dim acadUnspp As Object                             ' AcadUnsupp.tlb [u2k]
        If LoadArx("acadunsupp.arx") Then
            acadUnspp = cadApp.GetInterfaceObject("AcadUnsupp.Application.1")
            acadUnspp.EvalLispExpr(Cmd)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the ARX is already in AutoCAD's loaded list, compared without regard to
    ''' case. It also returns True when the file is found on the support path, after a LoadArx call.
    ''' </summary>
    Public Function LoadArx(ByRef appName As String) As Boolean ' Carga de programas  arx
        Dim appN As String
        Dim bRtn As Boolean
        Dim arxList As Object = cadApp.ListArx
        Dim n As Short
        On Error Resume Next
        bRtn = False
        ' ListArx returns an array of loaded application names, so the loop runs over its actual
        ' bounds.
        For n = LBound(arxList) To UBound(arxList)
            If StrComp(arxList(n), appName, CompareMethod.Text) = 0 Then
                bRtn = True
                Exit For
            End If
        Next n
        ' Only when the name is not loaded yet is the support path searched and the file loaded.
        If bRtn = False Then
            appN = FindAcadFile(appName)
            If appN <> "" Then
                cadApp.LoadArx(appN)
                bRtn = True
            End If
        End If
        Return bRtn
    End Function
    ''' <summary>
    ''' Searches AutoCAD's support path for FileName, one directory at a time from the last entry to
    ''' the first. It returns the first full path that exists, so a later directory in the list wins
    ''' over an earlier one. It returns Nothing when none match.
    ''' </summary>
    Public Function FindAcadFile(ByRef FileName As String) As String
        Dim acadPath As String
        Dim dRoute As String
        Dim FirstPos, LenPath As Integer
        Dim Finished As Boolean
        Dim rltFind As String
        Dim xpr As String
        acadPath = cadApp.Preferences.SupportPath
        Finished = False
        ' FirstPos marks the separator before the current segment. When there is no ';' it is 0
        ' and the whole path is taken as one segment.
        FirstPos = InStrRev(acadPath, ";")
        LenPath = Len(acadPath)
        While Not (LenPath <= 0 Or Finished)
            ' Cuts out the segment between FirstPos and LenPath. For "C:\a;C:\b", FirstPos is 5
            ' and LenPath is 9, which gives "C:\b". Next, LenPath becomes 4 and FirstPos 0, which
            ' gives "C:\a". LenPath then drops to -1 and the loop ends.
            dRoute = Mid(acadPath, FirstPos + 1, LenPath - FirstPos)
            xpr = Trim(dRoute & "\" & FileName)
            If Dir(xpr) <> "" Then
                rltFind = xpr
                Finished = True
            End If
            LenPath = FirstPos - 1
            FirstPos = InStrRev(acadPath, ";", FirstPos - 1, CompareMethod.Text)
        End While
        Return rltFind
    End Function
    ''' <summary>
    ''' Opens AutoCAD's colour dialog through Lisp with colour 1 preselected. It returns the chosen
    ''' colour index, or -1 when the dialog is cancelled, which leaves the Lisp variable nil.
    ''' </summary>
    Public Function AcadColorDialog() As Short                  ' Interface de colores Acad
        Dim Vl As VLAX
        Vl = New VLAX
        ' The result is kept in the Lisp variable clr so that the second expression can test it
        ' for nil.
        Vl.EvalLispExpression("(setq clr (acad_colordlg 1))")
        Return Vl.EvalLispExpression("(if (= clr nil)(setq clr -1)(setq clr clr))")
    End Function
    ''' <summary>
    ''' Shows AutoCAD's getfiled dialog titled "Seleccione símbolo", with no default file and
    ''' filtered to the dwg extension, and returns what the Lisp evaluation gives back.
    ''' </summary>
    Public Function SelectDwgFile() As String                   ' Selección de archivo dwg
        Dim Vl As VLAX
        Vl = New VLAX
        Return Vl.EvalLispExpression("(getfiled ""Seleccione símbolo"" """" ""dwg"" 0)")
    End Function
    ''' <summary>
    ''' Fills the colour table used by ACItoRGB. Each entry is three space-separated fractions from
    ''' 0 to 1 for red, green and blue, in that order.
    ''' </summary>
    Public Sub InitRGB()
        gRGB(1) = "1 0 0"
        gRGB(2) = "1 1 0"
        gRGB(3) = "0 1 0"
        gRGB(4) = "0 1 1"
        gRGB(5) = "0 0 1"
        gRGB(6) = "1 0 1"
        gRGB(7) = "1 1 1"
        gRGB(8) = "0.502 0.502 0.502"
        gRGB(9) = "0.753 0.753 0.753"

        gRGB(10) = "1 0 0"
        gRGB(11) = "1 0.5 0.5"
        gRGB(12) = "0.65 0 0"
        gRGB(13) = "0.65 0.325 0.325"
        gRGB(14) = "0.5 0 0"
        gRGB(15) = "0.5 0.25 0.25"
        gRGB(16) = "0.3 0 0"
        gRGB(17) = "0.3 0.15 0.15"
        gRGB(18) = "0.15 0 0"
        gRGB(19) = "0.15 0.075 0.075"

        gRGB(20) = "1 0.25 0"
        gRGB(21) = "1 0.625 0.5"
        gRGB(22) = "0.65 0.1625 0"
        gRGB(23) = "0.65 0.4063 0.325"
        gRGB(24) = "0.5 0.125 0"
        gRGB(25) = "0.5 0.3125 0.25"
        gRGB(26) = "0.3 0.075 0"
        gRGB(27) = "0.3 0.1875 0.15"
        gRGB(28) = "0.15 0.0375 0"
        gRGB(29) = "0.15 0.0938 0.075"

        gRGB(30) = "1 0.5 0"
        gRGB(31) = "1 0.75 0.5"
        gRGB(32) = "0.65 0.325 0"
        gRGB(33) = "0.65 0.4875 0.325"
        gRGB(34) = "0.5 0.25 0"
        gRGB(35) = "0.5 0.375 0.25"
        gRGB(36) = "0.3 0.15 0"
        gRGB(37) = "0.3 0.225 0.15"
        gRGB(38) = "0.15 0.075 0"
        gRGB(39) = "0.15 0.1125 0.075"

        gRGB(40) = "1 0.75 0"
        gRGB(41) = "1 0.875 0.5"
        gRGB(42) = "0.65 0.4875 0"
        gRGB(43) = "0.65 0.5688 0.325"
        gRGB(44) = "0.5 0.375 0"
        gRGB(45) = "0.5 0.4375 0.25"
        gRGB(46) = "0.3 0.225 0"
        gRGB(47) = "0.3 0.2625 0.15"
        gRGB(48) = "0.15 0.1125 0"
        gRGB(49) = "0.15 0.1313 0.075"

        gRGB(50) = "1 1 0"
        gRGB(51) = "1 1 0.5"
        gRGB(52) = "0.65 0.65 0"
        gRGB(53) = "0.65 0.65 0.325"
        gRGB(54) = "0.5 0.5 0"
        gRGB(55) = "0.5 0.5 0.25"
        gRGB(56) = "0.3 0.3 0"
        gRGB(57) = "0.3 0.3 0.15"
        gRGB(58) = "0.15 0.15 0"
        gRGB(59) = "0.15 0.15 0.075"

        gRGB(60) = "0.75 1 0"
        gRGB(61) = "0.875 1 0.5"
        gRGB(62) = "0.4875 0.65 0"
        gRGB(63) = "0.5688 0.65 0.325"
        gRGB(64) = "0.375 0.5 0"
        gRGB(65) = "0.4375 0.5 0.25"
        gRGB(66) = "0.225 0.3 0"
        gRGB(67) = "0.2625 0.3 0.15"
        gRGB(68) = "0.1125 0.15 0"
        gRGB(69) = "0.1313 0.15 0.075"

        gRGB(70) = "0.5 1 0"
        gRGB(71) = "0.75 1 0.5"
        gRGB(72) = "0.325 0.65 0"
        gRGB(73) = "0.4875 0.65 0.325"
        gRGB(74) = "0.25 0.5 0"
        gRGB(75) = "0.375 0.5 0.25"
        gRGB(76) = "0.15 0.3 0"
        gRGB(77) = "0.225 0.3 0.15"
        gRGB(78) = "0.075 0.15 0"
        gRGB(79) = "0.1125 0.15 0.075"

        gRGB(80) = "0.25 1 0"
        gRGB(81) = "0.625 1 0.5"
        gRGB(82) = "0.1625 0.65 0"
        gRGB(83) = "0.4063 0.65 0.325"
        gRGB(84) = "0.125 0.5 0"
        gRGB(85) = "0.3125 0.5 0.25"
        gRGB(86) = "0.075 0.3 0"
        gRGB(87) = "0.1875 0.3 0.15"
        gRGB(88) = "0.0375 0.15 0"
        gRGB(89) = "0.0938 0.15 0.075"

        gRGB(90) = "0 1 0"
        gRGB(91) = "0.5 1 0.5"
        gRGB(92) = "0 0.65 0"
        gRGB(93) = "0.325 0.65 0.325"
        gRGB(94) = "0 0.5 0"
        gRGB(95) = "0.25 0.5 0.25"
        gRGB(96) = "0 0.3 0"
        gRGB(97) = "0.15 0.3 0.15"
        gRGB(98) = "0 0.15 0"
        gRGB(99) = "0.075 0.15 0.075"

        gRGB(100) = "0 1 0.25"
        gRGB(101) = "0.5 1 0.625"
        gRGB(102) = "0 0.65 0.1625"
        gRGB(103) = "0.325 0.65 0.4063"
        gRGB(104) = "0 0.5 0.125"
        gRGB(105) = "0.25 0.5 0.3125"
        gRGB(106) = "0 0.3 0.075"
        gRGB(107) = "0.15 0.3 0.1875"
        gRGB(108) = "0 0.15 0.0375"
        gRGB(109) = "0.075 0.15 0.0938"

        gRGB(110) = "0 1 0.5"
        gRGB(111) = "0.5 1 0.75"
        gRGB(112) = "0 0.65 0.325"
        gRGB(113) = "0.325 0.65 0.4875"
        gRGB(114) = "0 0.5 0.25"
        gRGB(115) = "0.25 0.5 0.375"
        gRGB(116) = "0 0.3 0.15"
        gRGB(117) = "0.15 0.3 0.225"
        gRGB(118) = "0 0.15 0.075"
        gRGB(119) = "0.075 0.15 0.1125"

        gRGB(120) = "0 1 0.75"
        gRGB(121) = "0.5 1 0.875"
        gRGB(122) = "0 0.65 0.4875"
        gRGB(123) = "0.325 0.65 0.5688"
        gRGB(124) = "0 0.5 0.375"
        gRGB(125) = "0.25 0.5 0.4375"
        gRGB(126) = "0 0.3 0.225"
        gRGB(127) = "0.15 0.3 0.2625"
        gRGB(128) = "0 0.15 0.1125"
        gRGB(129) = "0.075 0.15 0.1313"

        gRGB(130) = "0 1 1"
        gRGB(131) = "0.5 1 1"
        gRGB(132) = "0 0.65 0.65"
        gRGB(133) = "0.325 0.65 0.65"
        gRGB(134) = "0 0.5 0.5"
        gRGB(135) = "0.25 0.5 0.5"
        gRGB(136) = "0 0.3 0.3"
        gRGB(137) = "0.15 0.3 0.3"
        gRGB(138) = "0 0.15 0.15"
        gRGB(139) = "0.075 0.15 0.15"

        gRGB(140) = "0 0.75 1"
        gRGB(141) = "0.5 0.875 1"
        gRGB(142) = "0 0.4875 0.65"
        gRGB(143) = "0.325 0.5688 0.65"
        gRGB(144) = "0 0.375 0.5"
        gRGB(145) = "0.25 0.4375 0.5"
        gRGB(146) = "0 0.225 0.3"
        gRGB(147) = "0.15 0.2625 0.3"
        gRGB(148) = "0 0.1125 0.15"
        gRGB(149) = "0.075 0.1313 0.15"

        gRGB(150) = "0 0.5 1"
        gRGB(151) = "0.5 0.75 1"
        gRGB(152) = "0 0.325 0.65"
        gRGB(153) = "0.325 0.4875 0.65"
        gRGB(154) = "0 0.25 0.5"
        gRGB(155) = "0.25 0.375 0.5"
        gRGB(156) = "0 0.15 0.3"
        gRGB(157) = "0.15 0.225 0.3"
        gRGB(158) = "0 0.075 0.15"
        gRGB(159) = "0.075 0.1125 0.15"

        gRGB(160) = "0 0.25 1"
        gRGB(161) = "0.5 0.625 1"
        gRGB(162) = "0 0.1625 0.65"
        gRGB(163) = "0.325 0.4063 0.65"
        gRGB(164) = "0 0.125 0.5"
        gRGB(165) = "0.25 0.3125 0.5"
        gRGB(166) = "0 0.075 0.3"
        gRGB(167) = "0.15 0.1875 0.3"
        gRGB(168) = "0 0.0375 0.15"
        gRGB(169) = "0.075 0.0938 0.15"

        gRGB(170) = "0 0 1"
        gRGB(171) = "0.5 0.5 1"
        gRGB(172) = "0 0 0.65"
        gRGB(173) = "0.325 0.325 0.65"
        gRGB(174) = "0 0 0.5"
        gRGB(175) = "0.25 0.25 0.5"
        gRGB(176) = "0 0 0.3"
        gRGB(177) = "0.15 0.15 0.3"
        gRGB(178) = "0 0 0.15"
        gRGB(179) = "0.075 0.075 0.15"

        gRGB(180) = "0.25 0 1"
        gRGB(181) = "0.625 0.5 1"
        gRGB(182) = "0.1625 0 0.65"
        gRGB(183) = "0.4063 0.325 0.65"
        gRGB(184) = "0.125 0 0.5"
        gRGB(185) = "0.3125 0.25 0.5"
        gRGB(186) = "0.075 0 0.3"
        gRGB(187) = "0.1875 0.15 0.3"
        gRGB(188) = "0.0375 0 0.15"
        gRGB(189) = "0.0938 0.075 0.15"

        gRGB(190) = "0.5 0 1"
        gRGB(191) = "0.75 0.5 1"
        gRGB(192) = "0.325 0 0.65"
        gRGB(193) = "0.4875 0.325 0.65"
        gRGB(194) = "0.25 0 0.5"
        gRGB(195) = "0.375 0.25 0.5"
        gRGB(196) = "0.15 0 0.3"
        gRGB(197) = "0.225 0.15 0.3"
        gRGB(198) = "0.075 0 0.15"
        gRGB(199) = "0.1125 0.075 0.15"

        gRGB(200) = "0.75 0 1"
        gRGB(201) = "0.875 0.5 1"
        gRGB(202) = "0.4875 0 0.65"
        gRGB(203) = "0.5688 0.325 0.65"
        gRGB(204) = "0.375 0 0.5"
        gRGB(205) = "0.4375 0.25 0.5"
        gRGB(206) = "0.225 0 0.3"
        gRGB(207) = "0.2625 0.15 0.3"
        gRGB(208) = "0.1125 0 0.15"
        gRGB(209) = "0.1313 0.075 0.15"

        gRGB(210) = "1 0 1"
        gRGB(211) = "1 0.5 1"
        gRGB(212) = "0.65 0 0.65"
        gRGB(213) = "0.65 0.325 0.65"
        gRGB(214) = "0.5 0 0.5"
        gRGB(215) = "0.5 0.25 0.5"
        gRGB(216) = "0.3 0 0.3"
        gRGB(217) = "0.3 0.15 0.3"
        gRGB(218) = "0.15 0 0.15"
        gRGB(219) = "0.15 0.075 0.15"

        gRGB(220) = "1 0 0.75"
        gRGB(221) = "1 0.5 0.875"
        gRGB(222) = "0.65 0 0.4875"
        gRGB(223) = "0.65 0.325 0.5688"
        gRGB(224) = "0.5 0 0.375"
        gRGB(225) = "0.5 0.25 0.4375"
        gRGB(226) = "0.3 0 0.225"
        gRGB(227) = "0.3 0.15 0.2625"
        gRGB(228) = "0.15 0 0.1125"
        gRGB(229) = "0.15 0.075 0.1313"

        gRGB(230) = "1 0 0.5"
        gRGB(231) = "1 0.5 0.75"
        gRGB(232) = "0.65 0 0.325"
        gRGB(233) = "0.65 0.325 0.4875"
        gRGB(234) = "0.5 0 0.25"
        gRGB(235) = "0.5 0.25 0.375"
        gRGB(236) = "0.3 0 0.15"
        gRGB(237) = "0.3 0.15 0.225"
        gRGB(238) = "0.15 0 0.075"
        gRGB(239) = "0.15 0.075 0.1125"

        gRGB(240) = "1 0 0.25"
        gRGB(241) = "1 0.5 0.625"
        gRGB(242) = "0.65 0 0.1625"
        gRGB(243) = "0.65 0.325 0.4063"
        gRGB(244) = "0.5 0 0.125"
        gRGB(245) = "0.5 0.25 0.3125"
        gRGB(246) = "0.3 0 0.075"
        gRGB(247) = "0.3 0.15 0.1875"
        gRGB(248) = "0.15 0 0.0375"
        gRGB(249) = "0.15 0.075 0.0938"

        gRGB(250) = "0.33 0.33 0.33"
        gRGB(251) = "0.464 0.464 0.464"
        gRGB(252) = "0.598 0.598 0.598"
        gRGB(253) = "0.732 0.732 0.732"
        gRGB(254) = "0.866 0.866 0.866"
        gRGB(255) = "1 1 1"
    End Sub                        ' Conversión de color
    ''' <summary>
    ''' Turns an AutoCAD colour index into a Color. 256 is replaced by the active layer's colour. 0
    ''' returns a fixed colour with alpha 0. Any other index is looked up in gRGB, which InitRGB
    ''' must have filled.
    ''' </summary>
    Public Function ACItoRGB(ByRef ACIColor As Integer) As Color    ' Conversión de color ACI a RGB
        Dim wClr As Integer
        Dim rgbArr() As String
        ' Index 256 takes the active layer's colour, which is then looked up like any other index.
        If ACIColor = 256 Then
            wClr = cadApp.ActiveDocument.ActiveLayer.color
        ElseIf ACIColor = 0 Then
            ACItoRGB = Color.FromArgb(0, 15, 0, 0)
            Exit Function
        Else
            wClr = ACIColor
        End If
        ' Splits the entry into its three fractions.
        rgbArr = Split(gRGB(wClr), " ")
        ' Each fraction is scaled by 255 and rounded by CInt. For example, "1 0.5 0.5" gives 255,
        ' 128 and 128, because 127.5 rounds to the even 128.
        ACItoRGB = Color.FromArgb(255, CInt(Double.Parse(rgbArr(0), Globalization.CultureInfo.InvariantCulture) * 255), CInt(Double.Parse(rgbArr(1), Globalization.CultureInfo.InvariantCulture) * 255), CInt(Double.Parse(rgbArr(2), Globalization.CultureInfo.InvariantCulture) * 255))
    End Function
    ''' <summary>
    ''' Prints a few lines of dots at AutoCAD's command line to push earlier text out of view. The
    ''' closing (princ) stops the result from being echoed. Errors are ignored.
    ''' </summary>
    Public Sub ClearCmdLine()                 ' Línea de comandos Acad
        On Error Resume Next
        cadApp.ActiveDocument.SendCommand("(progn (princ "".\n.\n.\n.\n"")(princ)) ")
    End Sub
    ''' <summary>
    ''' Loads a .dpt file picked by the user into gBlkDat. After loading, it splits the type
    ''' descriptions between the two lists: selected types go to LstCve2 and all others to LstCve1.
    ''' It returns True when the whole file was read and False when the user cancels or answers No
    ''' to any prompt.
    ''' </summary>
    Public Function OpenFileDatPt(ByRef LstCve1 As ListBox, ByRef LstCve2 As ListBox) As Boolean      ' Apertura archivo de configuración
        Dim BlkD As New BlkData
        Dim i As Integer
        Dim fas, blkname As String
        Dim fields() As String
        Dim fNum As Short
        Dim AutLine As AcadLineType
        Dim blk As AcadBlock
        Dim lay As AcadLayer
        Dim Vl As New VLAX
        On Error Resume Next
        OpenFileDatPt = False
        fNum = FreeFile()
        Dim openDlg As New OpenFileDialog, lineNum As Integer
        Dim saveDlg As New SaveFileDialog
        Dim lrw As Boolean
        Dim rsp As Short
        Dim linein As String
        openDlg.ShowReadOnly = False
        openDlg.CheckFileExists = True
        openDlg.CheckPathExists = True
        saveDlg.CheckPathExists = True
        openDlg.DefaultExt = ".dpt"
        saveDlg.DefaultExt = ".dpt"
        openDlg.Filter = "Archivo configuración puntos (*.dpt)|*.dpt"
        saveDlg.Filter = "Archivo configuración puntos (*.dpt)|*.dpt"
        openDlg.FilterIndex = 1
        saveDlg.FilterIndex = 1
        openDlg.InitialDirectory = My.Application.Info.DirectoryPath & "\Simbología puntos"
        saveDlg.InitialDirectory = My.Application.Info.DirectoryPath & "\Simbología puntos"
        ' Cancelling the dialog returns False. saveDlg only receives the chosen name.
        If openDlg.ShowDialog() <> DialogResult.OK Then
            Exit Function
        End If
        saveDlg.FileName = openDlg.FileName
        If Err.Number <> 0 Then
            Exit Function
        End If
        ' From here on, errors are not trapped. A field that CInt, Double.Parse or CBool cannot
        ' convert raises an exception to the caller while the file is still open.
        On Error GoTo 0
        FileOpen(fNum, openDlg.FileName, OpenMode.Input)
        linein = LineInput(fNum)
        ' The first line must be exactly "***DATPT", compared case-sensitively. Otherwise the file
        ' is rejected and False is returned.
        If StrComp(linein, "***DATPT", 0) <> 0 Then
            MsgBox("Archivo inválido.", vbOKOnly, vbNullString) : FileClose(fNum) : Exit Function
        End If
        ' Counts data lines from 1, with the header not included, for the line number shown in
        ' messages.
        lineNum = 1
        Do While Not EOF(fNum)
            linein = LineInput(fNum)
            fields = Split(linein, ",")
            ' A valid line has exactly 19 comma-separated fields, so UBound is 18. A comma inside
            ' any field, such as the description, changes the count and the line is reported as
            ' invalid.
            i = UBound(fields)
            If i <> 18 Then
                rsp = MsgBox("Datos inválidos en línea " & CStr(lineNum) & ". Continuar?", vbYesNo, "Editor de puntos")
                If rsp = vbNo Then FileClose(fNum) : GoTo lab_2
            Else
                ' When gbSelPt is False, the description must already exist in gBlkDat. GetDatPt
                ' then copies that entry into BlkD and points gIndx at it, and this line's values
                ' later overwrite it. When gbSelPt is True, lrw is set for every line, so no entry
                ' is changed.
                If Not gbSelPt Then
                    If Not GetDatPt(fields(0), BlkD) Then
                        rsp = MsgBox("Clave " & fields(0) & " no existe. Continuar?", vbYesNo, "Editor de puntos")
                        If rsp = vbNo Then FileClose(fNum) : GoTo lab_2
                        lrw = True
                    End If
                Else
                    lrw = True
                End If
                ' In block mode, the symbol's block must be defined in the active drawing. A
                ' missing block is inserted from its dwg file, and if the file cannot be found the
                ' line is skipped.
                If gbFrmBlkPt Then
                    If Not lrw Then
                        fas = fields(1)
                        blkname = fields(2)
                        blk = Nothing
                        On Error Resume Next
                        blk = cadApp.ActiveDocument.Blocks.Item(blkname)
                        On Error GoTo 0
                        ' Blocks.Item raises an error for an unknown name. That error is ignored
                        ' above, so blk stays Nothing and marks the block as missing.
                        If blk Is Nothing Then
                            If Dir(fas) = "" Then
                                rsp = MsgBox("Archivo de block " & fas & Chr(13) & " no encontrado." & "Continuar?", vbYesNo, "Editor de puntos")
                                If rsp = vbNo Then FileClose(fNum) : GoTo lab_2
                                lrw = True
                            Else
                                ' Sends an INSERT of the dwg to AutoCAD, with backslashes changed
                                ' to forward slashes for Lisp. The nil ends the command at the
                                ' insertion prompt, so the block definition is added without
                                ' placing an insert.
                                Vl.EvalLispExpression("(command ""_INSERT"" """ & Replace(fas, "\", "/") & """ nil)")
                            End If
                        End If
                    End If
                End If
                ' Skipped lines still advance the line counter and reset lrw at lab_1.
                If lrw Then GoTo lab_1
                ' Creates fresh scale and offset arrays before the fields are stored in them.
                ' Fields 3 to 18 follow the same order in which SaveFileDatPt writes them.
                BlkD.Initialize()
                BlkD.fname = fas
                BlkD.blkName = blkname
                BlkD.Color = CInt(fields(3))
                BlkD.LineType = fields(4)
                BlkD.Layer = fields(5)
                BlkD.Rot = Double.Parse(fields(6), Globalization.CultureInfo.InvariantCulture)
                BlkD.EscXYZ(0) = Double.Parse(fields(7), Globalization.CultureInfo.InvariantCulture)
                BlkD.EscXYZ(1) = Double.Parse(fields(8), Globalization.CultureInfo.InvariantCulture)
                BlkD.EscXYZ(2) = Double.Parse(fields(9), Globalization.CultureInfo.InvariantCulture)
                BlkD.Width = Double.Parse(fields(10), Globalization.CultureInfo.InvariantCulture)
                BlkD.Height = Double.Parse(fields(11), Globalization.CultureInfo.InvariantCulture)
                BlkD.OffXYZ(0) = Double.Parse(fields(12), Globalization.CultureInfo.InvariantCulture)
                BlkD.OffXYZ(1) = Double.Parse(fields(13), Globalization.CultureInfo.InvariantCulture)
                BlkD.OffXYZ(2) = Double.Parse(fields(14), Globalization.CultureInfo.InvariantCulture)
                BlkD.bEsc = CBool(fields(15))
                BlkD.bElev = CBool(fields(16))
                BlkD.bClosePol = CBool(fields(17))
                BlkD.objlin = CShort(fields(18))
                BlkD.Selected = True
                ' ByLayer and ByBlock are not looked up, compared case-sensitively. Any other
                ' linetype must exist in the drawing, or ByLayer is used in its place once the
                ' user agrees.
                If StrComp(fields(4), "ByLayer", 0) <> 0 Then
                    If StrComp(fields(4), "ByBlock", 0) <> 0 Then
                        AutLine = Nothing
                        On Error Resume Next
                        AutLine = cadApp.ActiveDocument.Linetypes.Item(fields(4))
                        On Error GoTo 0
                        If AutLine Is Nothing Then
                            rsp = MsgBox("Tipo de línea " & fields(4) & " no encontrado. Se sustituirá" & Chr(13) & "por tipo de línea por capa. Continuar?", vbYesNo, "Editor de puntos")
                            If rsp = vbNo Then FileClose(fNum) : GoTo lab_2
                            BlkD.LineType = "ByLayer"
                        End If
                    End If
                End If
                ' A layer missing from the drawing is replaced by layer "0" once the user agrees.
                lay = Nothing
                On Error Resume Next
                lay = cadApp.ActiveDocument.Layers.Item(fields(5))
                On Error GoTo 0
                If lay Is Nothing Then
                    rsp = MsgBox("Capa " & fields(5) & " no encontrada." & Chr(13) & "Se sustitituirá por capa 0. Continuar?", vbYesNo, "Editor de puntos")
                    If rsp = vbNo Then FileClose(fNum) : GoTo lab_2
                    BlkD.Layer = "0"
                End If
                ' Overwrites the entry found by GetDatPt, through gIndx, with the loaded settings.
                ' Selected is set so the type ends up in LstCve2.
                gBlkDat(gIndx) = BlkD
            End If
lab_1:
            lrw = False
            lineNum = lineNum + 1
        Loop
        FileClose(fNum)
        ' Types that were already in LstCve2 stay selected along with those just loaded. Both
        ' lists are then rebuilt from gBlkDat.
        If gbSelPt = False Then
            ' GetDatPt moves gIndx to each matching entry, which is then marked selected.
            For i = 0 To LstCve2.Items.Count - 1
                If GetDatPt(LstCve2.Items(i), BlkD) Then gBlkDat(gIndx).Selected = True
            Next
            LstCve1.Items.Clear()
            LstCve2.Items.Clear()
            For i = 0 To UBound(gBlkDat)
                If gBlkDat(i).Selected = True Then
                    LstCve2.Items.Add(gBlkDat(i).Desc)
                Else
                    LstCve1.Items.Add(gBlkDat(i).Desc)
                End If
                ' Selected is only a temporary marker for the list rebuild, so it is cleared on
                ' every entry.
                gBlkDat(i).Selected = False
            Next
        End If
        Return True
' Reached when the user answers No to a prompt. The file has already been closed there. Selection
' marks are cleared, and the function returns its initial False.
lab_2:
        For i = 0 To UBound(gBlkDat)
            gBlkDat(i).Selected = False
        Next
    End Function
    ''' <summary>
    ''' Writes the "***DATPT" header and then one 19-field line for each item in LstCve, in the
    ''' order OpenFileDatPt reads, with decimal points whatever the culture. It returns False when
    ''' the save dialog is cancelled.
    ''' </summary>
    Public Function SaveFileDatPt(ByRef LstCve As ListBox) As Boolean            ' Grabar archivo configuración de puntos
        Dim fNum As Short
        Dim wcfg As String
        Dim BlkD As New BlkData
        fNum = FreeFile()
        On Error Resume Next
        Dim openDlg As New OpenFileDialog, i As Integer
        Dim saveDlg As New SaveFileDialog
        openDlg.ShowReadOnly = False
        saveDlg.OverwritePrompt = True
        openDlg.DefaultExt = ".dpt"
        saveDlg.DefaultExt = ".dpt"
        openDlg.Filter = "Archivo configuración puntos (*.dpt)|*.dpt"
        saveDlg.Filter = "Archivo configuración puntos (*.dpt)|*.dpt"
        openDlg.FilterIndex = 1
        saveDlg.FilterIndex = 1
        openDlg.Title = "Guardar archivo configuración de puntos"
        saveDlg.Title = "Guardar archivo configuración de puntos"
        openDlg.InitialDirectory = My.Application.Info.DirectoryPath & "\Simbología puntos"
        saveDlg.InitialDirectory = My.Application.Info.DirectoryPath & "\Simbología puntos"
        If saveDlg.ShowDialog() <> DialogResult.OK Then
            SaveFileDatPt = False
            Exit Function
        End If
        openDlg.FileName = saveDlg.FileName
        If Err.Number <> 0 Then
            SaveFileDatPt = False
            Exit Function
        End If
        On Error GoTo 0
        ' Output mode replaces any existing file. The dialog has already asked before overwriting.
        FileOpen(fNum, openDlg.FileName, OpenMode.Output)
        PrintLine(fNum, "***DATPT")
        ' With gbSelPt set, only the first item's settings are fetched, and the same line is
        ' written once for each item in the list.
        If gbSelPt Then
            GetDatPt(LstCve.Items(0), BlkD)
        End If
        For i = 0 To LstCve.Items.Count - 1
            If Not gbSelPt Then
                GetDatPt(LstCve.Items(i), BlkD)
            End If
            ' Booleans are written as CShort values, -1 for True and 0 for False, which CBool
            ' turns back into the same flags on loading.
            wcfg = BlkD.Desc + "," + BlkD.fname + "," + BlkD.blkName + "," + CStr(BlkD.Color) + "," + BlkD.LineType + "," + BlkD.Layer + "," + BlkD.Rot.ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.EscXYZ(0).ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.EscXYZ(1).ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.EscXYZ(2).ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.Width.ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.Height.ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.OffXYZ(0).ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.OffXYZ(1).ToString(Globalization.CultureInfo.InvariantCulture) + "," + BlkD.OffXYZ(2).ToString(Globalization.CultureInfo.InvariantCulture) + "," + CStr(CShort(BlkD.bEsc)) + "," + CStr(CShort(BlkD.bElev)) + "," + CStr(CShort(BlkD.bClosePol)) + "," + CStr(BlkD.objlin)
            PrintLine(fNum, wcfg)
        Next
        FileClose(fNum)
        Return True
    End Function                    ' Grabar archivo configuración de puntos
    ''' <summary>
    ''' Linear search of gBlkDat by description. On the first match it copies the entry into BlkD,
    ''' sets gIndx to its index and returns True. With no match it returns False and leaves BlkD and
    ''' gIndx unchanged.
    ''' </summary>
    Public Function GetDatPt(ByRef strDesc As String, ByRef BlkD As BlkData) As Boolean          ' Obtención de datos de configuración del punto
        Dim j As Short
        For j = 0 To UBound(gBlkDat)
            If gBlkDat(j).Desc = strDesc Then
                gIndx = j
                BlkD = gBlkDat(j)
                Return True
            End If
        Next j
    End Function
    ''' <summary>
    ''' Queues two Lisp calls on AutoCAD's command line, clears the command-line text and then
    ''' refills the block list from the dwg files in the symbols folder.
    ''' </summary>
    Public Sub InsertBlkPt()
        cadApp.ActiveDocument.SendCommand("(*-loadptblocks-*) ")
        cadApp.ActiveDocument.SendCommand("(*-setpreviewicon-*) ")
        ClearCmdLine()
        AddBlkName()
    End Sub
    ''' <summary>
    ''' Looks for the row whose seventh column equals Handle and returns its 1-based number, or -1
    ''' when no row matches.
    ''' </summary>
    Public Function GetRowFromHandle(ByRef Handle As String) As Integer                          ' Obtención de número de fila 
        Dim i As Integer
        GetRowFromHandle = -1
        For i = 1 To gLthPt
            If GetValueCell(i, 7) = Handle Then
                Return i
            End If
        Next
    End Function
    Public Sub SetWindowOnTop(ByRef f As Form, ByRef bAlwaysOnTop As Boolean)                    ' Prender formas en otras aplicaciones
        f.TopMost = bAlwaysOnTop
    End Sub

    ''' <summary>
    ''' Lists every dwg file in the symbols folder under the application directory, with the
    ''' four-character extension removed. For example, "Pt1.dwg" becomes "Pt1". Calling Dir with no
    ''' argument moves on to the next match of the same pattern.
    ''' </summary>
    Private Sub AddBlkName()
        Dim f As String
        gFrmBlkPt.LstBlk.Items.Clear()
        f = Dir(My.Application.Info.DirectoryPath & "\Simbología puntos\*.dwg")
        Do While f <> ""
            gFrmBlkPt.LstBlk.Items.Add(Mid(f, 1, Len(f) - 4))
            f = Dir()
        Loop
    End Sub
    ''' <summary>
    ''' Numbers every grid row header from 1, following the current row order. It is meant to be run
    ''' again after a sort.
    ''' </summary>
    Public Sub HeaderRowsNum()
        Dim i, rct As Integer
        rct = gss.Rows.Count
        For i = 1 To rct
            gss.Rows(i - 1).HeaderCell.Value = i.ToString
        Next
    End Sub
    Public Function GetAcadWindow(hwnd As IntPtr) As IWin32Window
        Return New WindowWrapper(hwnd)
    End Function

    ''' <summary>
    ''' Row and column are 1-based. GetValueCell(2, 3) returns Rows(1).Cells(2).Value, which may be
    ''' Nothing for an empty cell.
    ''' </summary>
    Public Function GetValueCell(ByVal nR As Integer, ByVal nCol As Integer) As Object          ' Obtener valor dataGridView
        Return gss.Rows(nR - 1).Cells(nCol - 1).Value
    End Function

End Module
