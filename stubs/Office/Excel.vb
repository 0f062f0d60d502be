' Stand-in for the Excel automation server (CreateObject("Excel.Application")), written from its callers in StudFiles:
' the application, workbooks, sheets and ranges they drive by late binding, over NPOI (.xls, .xlsx).
Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Excel
    <Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property SheetsInNewWorkbook As Integer = 1
        Public ReadOnly Property ActiveWindow As New Window
        Friend zo_Selection As Range
        Private zl_Visible As Boolean

        Public ReadOnly Property Selection As Range
            Get
                Return zo_Selection
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                ' This is the workbook added or opened last, whatever was activated since; Excel
                ' follows the workbook that was activated.
                Return Workbooks.z_List.LastOrDefault
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        ''' <summary>Showing the application hands the active workbook's file to the desktop's spreadsheet program.</summary>
        Public Property Visible As Boolean
            Get
                Return zl_Visible
            End Get
            Set(ByVal value As Boolean)
                zl_Visible = value
                ' Excel would show its own window. Here only a workbook already saved to an
                ' existing file is handed to xdg-open, an unsaved new workbook shows nothing, and
                ' a failure to start the program is ignored.
                If Not value OrElse ActiveWorkbook Is Nothing OrElse Not File.Exists(ActiveWorkbook.zc_File) Then Return
                Try
                    Process.Start(New ProcessStartInfo("xdg-open", """" & ActiveWorkbook.zc_File & """") With {.UseShellExecute = False}).Dispose()
                Catch
                End Try
            End Set
        End Property

        ''' <summary>Closes every workbook without saving.</summary>
        Public Sub Quit()
            Workbooks.z_List.Clear()
        End Sub
    End Class

    Public Class Window
        ''' <summary>
        ''' The value is only stored; setting it changes no window.
        ''' </summary>
        Public Property WindowState As Integer = -4137
    End Class

    Public Class Workbooks
        Private ReadOnly zo_App As Application
        Friend ReadOnly z_List As New List(Of Workbook)

        Friend Sub New(ByVal oApp As Application)
            zo_App = oApp
        End Sub

        ''' <summary>A new unnamed workbook: the sheets of Template, or SheetsInNewWorkbook empty sheets (.xls).</summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim oBook As IWorkbook
            If Template Is Nothing Then
                oBook = New NPOI.HSSF.UserModel.HSSFWorkbook
                For i As Integer = 1 To zo_App.SheetsInNewWorkbook
                    oBook.CreateSheet("Sheet" & i)
                Next
            Else
                ' Template is always read as a workbook file. Excel also takes a sheet-type
                ' constant here, which this stub tries to open as a file name and fails.
                oBook = z_Read(CStr(Template))
            End If
            Return z_Add(New Workbook(zo_App, oBook, Nothing))
        End Function

        ''' <summary>
        ''' UpdateLinks and ReadOnly are ignored. The file is read into memory and left unlocked,
        ''' whereas Excel keeps an opened file in use.
        ''' </summary>
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Workbook
            Return z_Add(New Workbook(zo_App, z_Read(Filename), Filename))
        End Function

        Private Function z_Add(ByVal oBook As Workbook) As Workbook
            z_List.Add(oBook)
            Return oBook
        End Function

        Private Shared Function z_Read(ByVal cFile As String) As IWorkbook
            Using oStream As New FileStream(cFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Return WorkbookFactory.Create(oStream)
            End Using
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly zo_App As Application, zo_Book As IWorkbook
        Friend zc_File As String
        Private ReadOnly zo_Styles As New Dictionary(Of String, ICellStyle)

        Friend Sub New(ByVal oApp As Application, ByVal oBook As IWorkbook, ByVal cFile As String)
            zo_App = oApp : zo_Book = oBook : zc_File = cFile
        End Sub

        Public ReadOnly Property Sheets As New Sheets(Me)

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return New Worksheet(Me, zo_Book.GetSheetAt(zo_Book.ActiveSheetIndex))
            End Get
        End Property

        Public Sub Save()
            Using oStream As New FileStream(zc_File, FileMode.Create, FileAccess.Write)
                zo_Book.Write(oStream, False)
            End Using
        End Sub

        ''' <summary>Writes the workbook under Filename, in the format it was read or made in (-4143 is the .xls format).</summary>
        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            zc_File = Filename
            Save()
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
            ' Filename and RouteWorkbook are ignored. Without SaveChanges the workbook is dropped
            ' unsaved, where Excel may ask about unsaved changes.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            zo_App.Workbooks.z_List.Remove(Me)
        End Sub

        ''' <summary>The style of a new cell (in .xls the first cell format, 15, after the named styles).</summary>
        Friend ReadOnly Property z_Default As ICellStyle
            Get
                Return zo_Book.GetCellStyleAt(If(TypeOf zo_Book Is NPOI.HSSF.UserModel.HSSFWorkbook, 15, 0))
            End Get
        End Property

        ''' <summary>oStyle with one change (named by cKey) made by oChange; each different result is made once.</summary>
        Friend Function z_Restyle(ByVal oStyle As ICellStyle, ByVal cKey As String, ByVal oChange As Action(Of ICellStyle)) As ICellStyle
            If oStyle Is Nothing Then oStyle = z_Default
            Dim oNew As ICellStyle = Nothing
            If Not zo_Styles.TryGetValue(oStyle.Index & "|" & cKey, oNew) Then
                oNew = zo_Book.CreateCellStyle
                oNew.CloneStyleFrom(oStyle)
                oChange(oNew)
                zo_Styles(oStyle.Index & "|" & cKey) = oNew
            End If
            Return oNew
        End Function

        ''' <summary>oStyle's font with one change made by oChange, as a font of this workbook.</summary>
        Friend Sub z_SetFont(ByVal oStyle As ICellStyle, ByVal oChange As Action(Of IFont))
            Dim oFont As IFont = zo_Book.CreateFont
            oFont.CloneStyleFrom(zo_Book.GetFontAt(oStyle.FontIndex))
            oChange(oFont)
            oStyle.SetFont(oFont)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly zo_Book As Workbook

        Friend Sub New(ByVal oBook As Workbook)
            zo_Book = oBook
        End Sub

        ''' <summary>Sheet by its number, from 1.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As Worksheet
            Get
                ' Only a number selects a sheet here; Excel also takes a sheet name.
                Return New Worksheet(zo_Book, zo_Book.zo_Book.GetSheetAt(Index - 1))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return zo_Book.zo_Book.NumberOfSheets
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly zo_Book As Workbook, zo_Sheet As ISheet, zn_MaxR As Integer, zn_MaxC As Integer

        Friend Sub New(ByVal oBook As Workbook, ByVal oSheet As ISheet)
            zo_Book = oBook : zo_Sheet = oSheet
            zn_MaxR = oBook.zo_Book.SpreadsheetVersion.MaxRows : zn_MaxC = oBook.zo_Book.SpreadsheetVersion.MaxColumns
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return zo_Book.zo_App
            End Get
        End Property

        Public Sub Activate()
            zo_Book.zo_Book.SetActiveSheet(zo_Book.zo_Book.GetSheetIndex(zo_Sheet))
        End Sub

        Public ReadOnly Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Return New Range(Me, 1, 1, zn_MaxR, zn_MaxC).Cells(RowIndex, ColumnIndex)
            End Get
        End Property

        ''' <summary>A range by address: "C1", "A4:E4", "2:2" (whole rows), "A:E" (whole columns).</summary>
        Public ReadOnly Property Range(ByVal Cell1 As String) As Range
            Get
                Dim aPart() As String = Cell1.Replace("$", "").ToUpperInvariant.Split(":"c)
                Dim n(3) As Integer
                For i As Integer = 0 To 1
                    Dim m As Match = Regex.Match(aPart(Math.Min(i, aPart.Length - 1)), "^([A-Z]*)(\d*)$")
                    n(i * 2) = If(m.Groups(2).Value = "", If(i = 0, 1, zn_MaxR), CInt(m.Groups(2).Value))
                    n(i * 2 + 1) = If(m.Groups(1).Value = "", If(i = 0, 1, zn_MaxC), CellReference.ConvertColStringToIndex(m.Groups(1).Value) + 1)
                Next
                Return New Range(Me, n(0), n(1), n(2), n(3))
            End Get
        End Property

        Public ReadOnly Property Rows(Optional ByVal RowIndex As Object = Nothing) As Range
            Get
                Return If(RowIndex Is Nothing, Cells, Range(CStr(RowIndex))).Rows
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                ' A number becomes an address such as "2", which Range reads as row 2, so
                ' Columns(2) gives a row here rather than column B as in Excel. Only letters such
                ' as "B" or "B:B" name a column.
                Return If(ColumnIndex Is Nothing, Cells, Range(CStr(ColumnIndex))).Columns
            End Get
        End Property

        ''' <summary>From the first to the last row and column that hold cells; A1 on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim nC1 As Integer = zn_MaxC, nC2 As Integer = 0
                For Each oRow As IRow In zo_Sheet
                    If oRow.LastCellNum > 0 Then
                        nC1 = Math.Min(nC1, oRow.FirstCellNum + 1)
                        nC2 = Math.Max(nC2, oRow.LastCellNum)
                    End If
                Next
                If nC2 = 0 Then Return Cells(1, 1)
                Return New Range(Me, zo_Sheet.FirstRowNum + 1, nC1, zo_Sheet.LastRowNum + 1, nC2)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Cells R1..R2 x C1..C2 (from 1) of a sheet. A range over whole rows or whole columns keeps its format on those
    ''' rows or columns, so cells made there later get it; other ranges make their missing cells when formatted.
    ''' </summary>
    Public Class Range
        Private ReadOnly zo_Ws As Worksheet, zn_R1 As Integer, zn_C1 As Integer, zn_R2 As Integer, zn_C2 As Integer
        Private ReadOnly zn_View As Integer ' 0 cells, 1 rows, 2 columns (what Count counts)

        Friend Sub New(ByVal oWs As Worksheet, ByVal nR1 As Integer, ByVal nC1 As Integer, ByVal nR2 As Integer, ByVal nC2 As Integer, Optional ByVal nView As Integer = 0)
            zo_Ws = oWs : zn_View = nView
            zn_R1 = Math.Min(nR1, nR2) : zn_R2 = Math.Max(nR1, nR2) : zn_C1 = Math.Min(nC1, nC2) : zn_C2 = Math.Max(nC1, nC2)
        End Sub

        ''' <summary>The cell at RowIndex, ColumnIndex counted from the range's top left; without them the range's cells.</summary>
        Public ReadOnly Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                If RowIndex Is Nothing Then Return New Range(zo_Ws, zn_R1, zn_C1, zn_R2, zn_C2)
                Dim r As Integer = zn_R1 + CInt(RowIndex) - 1, c As Integer = zn_C1 + CInt(ColumnIndex) - 1
                Return New Range(zo_Ws, r, c, r, c)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(zo_Ws, zn_R1, zn_C1, zn_R2, zn_C2, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(zo_Ws, zn_R1, zn_C1, zn_R2, zn_C2, 2)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(zn_View = 2, 1, zn_R2 - zn_R1 + 1) * If(zn_View = 1, 1, zn_C2 - zn_C1 + 1)
            End Get
        End Property

        Public Sub [Select]()
            zo_Ws.Application.zo_Selection = Me
        End Sub

        ''' <summary>The top left cell's value (Nothing when empty); setting it sets every cell of the range.</summary>
        Public Property Value As Object
            Get
                ' A range of several cells still gives only its top-left value here, where Excel
                ' gives a two-dimensional array.
                Dim oRow As IRow = zo_Ws.zo_Sheet.GetRow(zn_R1 - 1)
                Dim oCell As ICell = oRow?.GetCell(zn_C1 - 1)
                If oCell Is Nothing Then Return Nothing
                Select Case If(oCell.CellType = CellType.Formula, oCell.CachedFormulaResultType, oCell.CellType)
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(oCell) Then Return oCell.DateCellValue
                        Return oCell.NumericCellValue
                    Case CellType.String
                        Return oCell.StringCellValue
                    Case CellType.Boolean
                        Return oCell.BooleanCellValue
                    Case CellType.Error
                        ' An error cell gives its text here, where Excel gives an error code
                        ' number.
                        Return FormulaError.ForInt(oCell.ErrorCellValue).String
                End Select
                Return Nothing
            End Get
            Set(ByVal value As Object)
                z_Each(Sub(oCell) z_SetValue(oCell, value))
            End Set
        End Property

        Private Sub z_SetValue(ByVal oCell As ICell, ByVal oValue As Object)
            If oValue Is Nothing OrElse oValue Is DBNull.Value OrElse (TypeOf oValue Is String AndAlso CStr(oValue) = "") Then
                oCell.SetCellType(CellType.Blank)
            ElseIf TypeOf oValue Is String Then
                ' A string is always stored as text, where Excel turns a numeric string such as
                ' "12" into a number.
                oCell.SetCellValue(CStr(oValue))
            ElseIf TypeOf oValue Is Date Then
                Dim dValue As Date = CDate(oValue)
                oCell.SetCellValue(dValue)
                ' As Excel does, a date in a cell of the General format gets a date format.
                Dim cFormat As String = If(dValue.TimeOfDay = TimeSpan.Zero, "yyyy/m/d", "yyyy/m/d h:mm")
                If oCell.CellStyle.DataFormat = 0 Then oCell.CellStyle = zo_Ws.zo_Book.z_Restyle(oCell.CellStyle, "nf" & cFormat, Sub(s) s.DataFormat = zo_Ws.zo_Book.zo_Book.CreateDataFormat.GetFormat(cFormat))
            Else
                ' Any other value goes through CDbl, so True is stored as the number -1 rather
                ' than as a Boolean as Excel stores it.
                oCell.SetCellValue(CDbl(oValue))
            End If
        End Sub

        Public Sub ClearContents()
            z_Each(Sub(oCell) oCell.SetCellType(CellType.Blank), False)
        End Sub

        Public WriteOnly Property NumberFormatLocal As String
            Set(ByVal value As String)
                z_Format("nf" & value, Sub(s) s.DataFormat = zo_Ws.zo_Book.zo_Book.CreateDataFormat.GetFormat(value))
            End Set
        End Property

        ''' <summary>-4108 centre, -4131 left, -4152 right, otherwise general.</summary>
        Public WriteOnly Property HorizontalAlignment As Integer
            Set(ByVal value As Integer)
                Dim eAlign As HorizontalAlignment = If(value = -4108, NPOI.SS.UserModel.HorizontalAlignment.Center, If(value = -4131, NPOI.SS.UserModel.HorizontalAlignment.Left,
                    If(value = -4152, NPOI.SS.UserModel.HorizontalAlignment.Right, NPOI.SS.UserModel.HorizontalAlignment.General)))
                z_Format("ha" & value, Sub(s) s.Alignment = eAlign)
            End Set
        End Property

        Public WriteOnly Property MergeCells As Boolean
            Set(ByVal value As Boolean)
                ' Setting False leaves existing merged areas as they are, where Excel would
                ' unmerge them.
                If value AndAlso (zn_R1 <> zn_R2 OrElse zn_C1 <> zn_C2) Then zo_Ws.zo_Sheet.AddMergedRegion(New CellRangeAddress(zn_R1 - 1, zn_R2 - 1, zn_C1 - 1, zn_C2 - 1))
            End Set
        End Property

        Public WriteOnly Property RowHeight As Double
            Set(ByVal value As Double)
                If zn_R2 = zo_Ws.zn_MaxR Then zo_Ws.zo_Sheet.DefaultRowHeightInPoints = CSng(value)
                For r As Integer = zn_R1 To If(zn_R2 = zo_Ws.zn_MaxR, zo_Ws.zo_Sheet.LastRowNum + 1, zn_R2)
                    z_Row(r, True).HeightInPoints = CSng(value)
                Next
            End Set
        End Property

        ''' <summary>Width in characters of the default font, as Excel counts it (5 pixels of padding on 7 a character).</summary>
        Public WriteOnly Property ColumnWidth As Double
            Set(ByVal value As Double)
                For c As Integer = zn_C1 To zn_C2
                    zo_Ws.zo_Sheet.SetColumnWidth(c - 1, Math.Truncate((value * 7 + 5) / 7 * 256))
                Next
            End Set
        End Property

        Public ReadOnly Property Borders(ByVal Index As Integer) As Border
            Get
                Return New Border(Me, Index)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>The style of the top left cell, or else of its row or column.</summary>
        Friend Function z_Style() As ICellStyle
            Dim oRow As IRow = z_Row(zn_R1, False)
            Dim oCell As ICell = oRow?.GetCell(zn_C1 - 1)
            If oCell IsNot Nothing Then Return oCell.CellStyle
            Return If(oRow?.RowStyle, If(zo_Ws.zo_Sheet.GetColumnStyle(zn_C1 - 1), zo_Ws.zo_Book.z_Default))
        End Function

        Friend ReadOnly Property z_Book As Workbook
            Get
                Return zo_Ws.zo_Book
            End Get
        End Property

        ''' <summary>Makes one style change (named by cKey) on the range's cells and, for whole columns or rows, on those.</summary>
        Friend Sub z_Format(ByVal cKey As String, ByVal oChange As Action(Of ICellStyle))
            Dim oBook As Workbook = zo_Ws.zo_Book
            If zn_R1 = 1 AndAlso zn_R2 = zo_Ws.zn_MaxR Then
                For c As Integer = zn_C1 To zn_C2
                    zo_Ws.zo_Sheet.SetDefaultColumnStyle(c - 1, oBook.z_Restyle(zo_Ws.zo_Sheet.GetColumnStyle(c - 1), cKey, oChange))
                Next
            ElseIf zn_C1 = 1 AndAlso zn_C2 = zo_Ws.zn_MaxC Then
                For r As Integer = zn_R1 To zn_R2
                    Dim oRow As IRow = z_Row(r, True)
                    oRow.RowStyle = oBook.z_Restyle(oRow.RowStyle, cKey, oChange)
                Next
            End If
            z_Each(Sub(oCell) oCell.CellStyle = oBook.z_Restyle(oCell.CellStyle, cKey, oChange))
        End Sub

        ''' <summary>
        ''' Runs oDo on the range's cells. A range within the sheet's bounds gets its missing cells made (lMake), styled
        ''' as their row or column; over whole rows or columns only the cells there are visited.
        ''' </summary>
        Friend Sub z_Each(ByVal oDo As Action(Of ICell), Optional ByVal lMake As Boolean = True)
            lMake = lMake AndAlso zn_R2 < zo_Ws.zn_MaxR AndAlso zn_C2 < zo_Ws.zn_MaxC
            For r As Integer = zn_R1 To If(lMake, zn_R2, Math.Min(zn_R2, zo_Ws.zo_Sheet.LastRowNum + 1))
                Dim oRow As IRow = z_Row(r, lMake)
                If oRow Is Nothing Then Continue For
                For c As Integer = zn_C1 To If(lMake, zn_C2, Math.Min(zn_C2, CInt(oRow.LastCellNum)))
                    Dim oCell As ICell = oRow.GetCell(c - 1)
                    If oCell Is Nothing AndAlso lMake Then
                        oCell = oRow.CreateCell(c - 1)
                        Dim oStyle As ICellStyle = If(oRow.RowStyle, zo_Ws.zo_Sheet.GetColumnStyle(c - 1))
                        If oStyle IsNot Nothing Then oCell.CellStyle = oStyle
                    End If
                    If oCell IsNot Nothing Then oDo(oCell)
                Next
            Next
        End Sub

        ''' <summary>Border line Index of the range (1-4 left, right, top, bottom of each cell; 7-10 the range's left, top, bottom, right edge).</summary>
        Friend Sub z_Border(ByVal nIndex As Integer, ByVal eLine As BorderStyle)
            ' Only indices 1-4 and 7-10 are mapped. Any other Index, which Excel also accepts,
            ' falls outside the string and raises an error here.
            Dim cSide As Char = If(nIndex <= 4, "LRTB"(nIndex - 1), "LTBR"(nIndex - 7))
            z_Each(Sub(oCell)
                       If (nIndex = 7 AndAlso oCell.ColumnIndex <> zn_C1 - 1) OrElse (nIndex = 8 AndAlso oCell.RowIndex <> zn_R1 - 1) _
                           OrElse (nIndex = 9 AndAlso oCell.RowIndex <> zn_R2 - 1) OrElse (nIndex = 10 AndAlso oCell.ColumnIndex <> zn_C2 - 1) Then Return
                       oCell.CellStyle = zo_Ws.zo_Book.z_Restyle(oCell.CellStyle, "b" & cSide & eLine, Sub(s) z_SetSide(s, cSide, eLine))
                   End Sub)
        End Sub

        Private Shared Sub z_SetSide(ByVal oStyle As ICellStyle, ByVal cSide As Char, ByVal eLine As BorderStyle)
            Select Case cSide
                Case "L"c : oStyle.BorderLeft = eLine
                Case "R"c : oStyle.BorderRight = eLine
                Case "T"c : oStyle.BorderTop = eLine
                Case Else : oStyle.BorderBottom = eLine
            End Select
        End Sub

        Private Function z_Row(ByVal r As Integer, ByVal lMake As Boolean) As IRow
            Dim oRow As IRow = zo_Ws.zo_Sheet.GetRow(r - 1)
            If oRow Is Nothing AndAlso lMake Then oRow = zo_Ws.zo_Sheet.CreateRow(r - 1)
            Return oRow
        End Function
    End Class

    Public Class Border
        Private ReadOnly zo_Range As Range, zn_Index As Integer

        Friend Sub New(ByVal oRange As Range, ByVal nIndex As Integer)
            zo_Range = oRange : zn_Index = nIndex
        End Sub

        ''' <summary>1 hairline, 2 thin, 4 thick, otherwise (-4138, and the 3 the program writes) medium.</summary>
        Public WriteOnly Property Weight As Integer
            Set(ByVal value As Integer)
                zo_Range.z_Border(zn_Index, If(value = 1, BorderStyle.Hair, If(value = 2, BorderStyle.Thin, If(value = 4, BorderStyle.Thick, BorderStyle.Medium))))
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly zo_Range As Range

        Friend Sub New(ByVal oRange As Range)
            zo_Range = oRange
        End Sub

        ''' <summary>Excel's colour number 1-56 (palette entry 8-63 of the file); -4142 for no fill, which 0 or less sets.</summary>
        Public Property ColorIndex As Integer
            Get
                Dim oStyle As ICellStyle = zo_Range.z_Style
                Return If(oStyle.FillPattern = FillPattern.SolidForeground, oStyle.FillForegroundColor - 7, -4142)
            End Get
            Set(ByVal value As Integer)
                zo_Range.z_Format("ci" & value, Sub(s)
                                                   s.FillPattern = If(value > 0, FillPattern.SolidForeground, FillPattern.NoFill)
                                                   If value > 0 Then s.FillForegroundColor = CShort(value + 7)
                                               End Sub)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly zo_Range As Range

        Friend Sub New(ByVal oRange As Range)
            zo_Range = oRange
        End Sub

        Public Property Name As String
            Get
                Return zo_Range.z_Book.zo_Book.GetFontAt(zo_Range.z_Style.FontIndex).FontName
            End Get
            Set(ByVal value As String)
                z_Change("fn" & value, Sub(f) f.FontName = value)
            End Set
        End Property

        Public WriteOnly Property Size As Double
            Set(ByVal value As Double)
                z_Change("fs" & value, Sub(f) f.FontHeightInPoints = value)
            End Set
        End Property

        ''' <summary>An RGB value (red in the low byte), kept as the nearest colour of the palette.</summary>
        Public WriteOnly Property Color As Integer
            Set(ByVal value As Integer)
                ' An .xlsx workbook has no palette here, so the colour is matched against the
                ' standard palette of a new .xls workbook; Excel keeps the exact RGB value in such
                ' a file.
                Dim oPalette = If(TryCast(zo_Range.z_Book.zo_Book, NPOI.HSSF.UserModel.HSSFWorkbook), New NPOI.HSSF.UserModel.HSSFWorkbook).GetCustomPalette
                Dim nIndex As Short = oPalette.FindSimilarColor(CByte(value And 255), CByte((value >> 8) And 255), CByte((value >> 16) And 255)).Indexed
                z_Change("fc" & value, Sub(f) f.Color = nIndex)
            End Set
        End Property

        Private Sub z_Change(ByVal cKey As String, ByVal oChange As Action(Of IFont))
            zo_Range.z_Format(cKey, Sub(s) zo_Range.z_Book.z_SetFont(s, oChange))
        End Sub
    End Class
End Namespace
