' Exports the rows of a DataView into an Excel worksheet through late-bound automation, and builds
' the workbooks used as layout templates for that export. z_AddTmpBxm_Rec first adds a lookup-code
' column and a category-description column to the view's table, so they can be exported like any
' other field. z_OutputExcel creates the target file and runs z_TopRowsSet, z_ColTitleSet and
' z_ColWidthSet only when the layout is new or changed. It then fills the data with
' z_AddDataToCells and places end notes with z_AddEndNote below the row that call returns. All the
' layout helpers assume that row 4 holds the column titles and data starts at row 5, and they
' compute column letters as Chr(64 + column number).
Imports dllLihe_cj
Imports dllLihe_cj.modNoWaitMess

Public Class modOutExcel

	''' <summary>
	''' Writes a code and a category description into the rows of oDtView, adding either column to
	''' the underlying table if it is missing; passing Nothing for a column name skips that part.
	''' Codes come from Wj5 rows matched on bmc, and categories come from the paper's Wj2 view,
	''' matched on each row's wjfl.
	''' </summary>
	Public Shared Sub z_AddTmpBxm_Rec(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal oDtView As DataView, ByVal cXm_zdmc As String, ByVal cFl_zdmc As String)

		'=====================================================================================
		'功能：添加附加的“报销码”字段，以存放报销码
		'入口：nXxkbh  每个试卷的编号
		'		cBmc 大题的“部门码”，cBmc=“001”表示全部大题
		'		oDtView  数据集合
		'		cXm_zdmc 项目字段名称，保存“报销码”
		'		cFl_zdmc 分类字段名称，保存“报销码所对应的分类说明”
		'顺便做特殊处理：将“Wj2.flsm_jh” 改造成“Wj2.flsm”(分类说明简化到最后一个横线之后)
		'=====================================================================================
		Dim oTable As DataTable = oDtView.Table, ixm_zdmc_dt As DataColumn
		Dim cBmc_Array() As String = Nothing, cXm_Array() As String = Nothing, owj5view As DataView, lenthe As Integer, i As Integer
		Dim owj5rowview As DataRowView, cSql As String
		Dim vAux As modXxkCMStripCrea.claXmFlCMStrip = Nothing, owj2view As DataView
		Dim ifl_zdmcDataColumn As DataColumn

		If Not cXm_zdmc Is Nothing Then
			If Not oTable.Columns.Contains(cXm_zdmc) Then
				ixm_zdmc_dt = New DataColumn(cXm_zdmc, GetType(String))
				oTable.Columns.Add(ixm_zdmc_dt)
			End If
			' With "001", every Wj5 row of the paper is loaded into two parallel arrays (bmc
			' values and their codes), which the row loop below matches by index. An empty view
			' gives ReDim an upper bound of -1, so both arrays are empty and no row receives a
			' code.
			If cBmc = "001" Then
				'处理全部大题
				owj5view = modXxkCMStripAcce.GetWj5View(nXxkbh)
				lenthe = owj5view.Count - 1
				ReDim cBmc_Array(lenthe), cXm_Array(lenthe)
				For i = 0 To lenthe
					cBmc_Array(i) = owj5view(i)("bmc").Trim()
					cXm_Array(i) = owj5view(i)("bxm").Trim()
				Next i
			Else
				'处理单个大题
				ReDim cBmc_Array(0), cXm_Array(0)
				cBmc_Array(0) = cBmc
				'先在构造缓冲中找
				owj5rowview = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
				If Not owj5rowview Is Nothing Then
					cXm_Array(0) = owj5rowview("bxm").Trim()
					'没找到，才到磁盘数据库中找
				Else
					owj5rowview = modXxkCMStripAcce.GetWj8RowV(nXxkbh)
					cSql = "Select bxm From Wj5 Where bmc='" & Replace(cBmc, "'", "''") & "'"
					cXm_Array(0) = claDatumBusi.GetXmTbScalar(owj5rowview, cSql)
				End If
			End If
		End If

		' owj2view stays Nothing when no category column is requested; it is only read inside the
		' cFl_zdmc branch of the loop.
		owj2view = Nothing
		If Not cFl_zdmc Is Nothing Then
			If Not oTable.Columns.Contains(cFl_zdmc) Then
				ifl_zdmcDataColumn = New DataColumn(cFl_zdmc, GetType(String))
				oTable.Columns.Add(ifl_zdmcDataColumn)
			End If
			'构造：《试卷-分类-码》
			vAux = modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh)
			'取得某题型下的分类（不同分类为不同行）
			owj2view = modXxkCMStripAcce.GetWj2View(vAux, cBmc)
		End If

		Dim vRv As DataRowView, lPos As Integer
		For Each vRv In oDtView
			'如果是“001--不分题型”
			If Not cXm_zdmc Is Nothing Then
				' A one-element array gives every row the same code without comparing bmc, which
				' also happens in the "001" case when the paper has exactly one Wj5 row. Rows
				' whose trimmed bmc is not in the array keep their current value.
				If cXm_Array.Length = 1 Then
					vRv(cXm_zdmc) = cXm_Array(0)
				Else
					'到数组中查找对应的项目名称
					lPos = Array.IndexOf(cBmc_Array, vRv("bmc").Trim())
					If lPos >= 0 Then
						vRv(cXm_zdmc) = cXm_Array(lPos)
					End If
				End If
			End If
			If Not cFl_zdmc Is Nothing Then
				' The category text is looked up for every row from its trimmed wjfl in the Wj2
				' view built above, so a wjfl with no match gets whatever GetFlsm_jh returns for
				' it.
				vRv(cFl_zdmc) = modXxkCMStripAcce.GetFlsm_jh(owj2view, vRv("wjfl").Trim())
			End If
		Next
	End Sub

	''' <summary>
	''' Short form: rejects a Nothing field array with a message and returns 0. Otherwise it
	''' delegates with no grouping (nInclCount 0), no subtitle, nFlag_yb 0, no end notes and no
	''' per-block text row.
	''' </summary>
	Public Shared Function z_OutputExcel(ByVal arrSxZdmc As Array, ByVal cTempYbFile1 As String, ByVal cBt_1 As String _
		, ByVal cTargFile As String, ByVal oWaitMess As Label, ByVal oDtView1 As DataView, ByVal hasTitleChanged As Boolean) As Integer

		'输出数据供下载
		'主函数：输出“调试表模板”文件
		'入口：arrSxZdmc 存放“调试表模板”中，文件行次所对应的“转换字段名称”、“字段文本”、“字段字符长度”
		'		 arrSxZdmc(行号, 0)=“转换的文件中的‘字段名称’”
		'		 arrSxZdmc(行号, 1)=“字段文本”
		'		 arrSxZdmc(行号, 2)=“宽度”，默认为‘8’（对于文本字段，超过20字符设为18；对于数值字段，长度‘8+设置的长度’)
		'		cTempYbFile 模板文件
		'		cTargFile 目标文件
		'		cBt_1, cBt_2为标题
		'		nFlag_yb 1=使用《调试表样本.xls》 1以外=使用“调试表模板.xls”
		'		aEndNote为尾注
		'		nEachCount 《作业》字段重复Nth次显示时，换行一次
		Dim Lo_lret As Integer = 0

		If arrSxZdmc Is Nothing Then
			MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return Lo_lret
		End If

		Return z_OutputExcel(arrSxZdmc, cTempYbFile1, cBt_1, cTargFile, oWaitMess, oDtView1, hasTitleChanged, _
			0, "", 0, Nothing, Nothing, 0)
	End Function

	''' <summary>
	''' Full export. It returns the z_NewFileOk result when the target cannot be prepared or Excel
	''' cannot be started or opened, -1 when filling the sheet fails, and 1 after the workbook is
	''' saved and closed. arrSxZdmc must not be Nothing because its length is read first.
	''' </summary>
	Public Shared Function z_OutputExcel(ByVal arrSxZdmc As Array, ByVal cTempYbFile1 As String, ByVal cBt_1 As String _
		, ByVal cTargFile As String, ByVal oWaitMess As Label, ByVal oDtView1 As DataView, ByVal hasTitleChanged As Boolean _
		, ByVal nInclCount As Integer, ByVal cBt_2 As String, ByVal nFlag_yb As Integer, ByVal aEndNote() As String, ByVal cMc_wjzy As String _
			, ByVal nEachCount As Integer) As Integer

		'输出数据供下载
		Dim Lo_objExlapp As Object, Lo_objExlsheet As Object, lYbFile1 As Boolean
		Dim Lo_lret As Integer = 0, Lo_nBeginR As Integer, Lo_nBeginC As Integer, nTT As Integer, nSxZdmc_Count As Integer

		nSxZdmc_Count = arrSxZdmc.GetLength(0)

		' A zero result from z_NewFileOk stops the export before Excel is started.
		Lo_lret = dllLihe_cj.modFileSystem.z_NewFileOk(cTargFile)
		If Lo_lret = 0 Then
			z_OutputExcel = Lo_lret
			Exit Function
		End If

		If Not cTempYbFile1 Is Nothing AndAlso IO.File.Exists(cTempYbFile1) Then
			lYbFile1 = True
		Else
			lYbFile1 = False
		End If

		modNoWaitMess.ShowMess("正在生成Excel报表文件，请稍等 ....", oWaitMess)
		Lo_nBeginR = 0 : Lo_nBeginC = 0

		'取得Excel对象
		Dim oExtractTex As New dllLihe_cj2.claExtractTex
		Lo_objExlapp = oExtractTex.z_GetSourceApp(Enums.FileType.Excel)
		If Lo_objExlapp Is Nothing Then
			MessageBox.Show("没有安装 Excel 软件，不能生成报表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			modNoWaitMess.NoShow(oWaitMess)
			Return Lo_lret
		End If

		Try
			If Not cTempYbFile1 Is Nothing AndAlso IO.File.Exists(cTempYbFile1) Then
				' With a template, the new workbook is based on that file and the template itself
				' is not written. The immediate SaveAs to cTargFile makes every later Save write
				' to the target.
				Lo_objExlapp.WorkBooks.Add(cTempYbFile1)
			Else
				Lo_objExlapp.SheetsInNewWorkBook = 1
				Lo_objExlapp.WorkBooks.Add()
			End If
			Lo_objExlapp.ActiveWorkbook.SaveAs(cTargFile, -4143)
			Lo_objExlsheet = Lo_objExlapp.activesheet
		Catch eError As Exception
			MessageBox.Show(cTargFile & vbCrLf & "不能打开该文件，可能是该文件已经被打开，需先关闭该文件后，才能输出新报表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			dllLihe_cj2.claExtractTex.ReleaseApp(Lo_objExlapp, Enums.FileType.Excel)
			modNoWaitMess.NoShow(oWaitMess)
			Return Lo_lret
		End Try
		Try
		' A template already carries its heading rows, so these are written only into a blank
		' workbook.
		If Not lYbFile1 Then
			Call z_TopRowsSet(Lo_objExlapp, Lo_objExlsheet, Lo_nBeginR, cBt_1, nFlag_yb)
		End If
		If Not cBt_2 Is Nothing AndAlso cBt_2 <> "" Then
			Lo_objExlsheet.cells(2, Lo_nBeginR + 2).value = cBt_2
		End If
		' The date is stamped only while A3 still holds the exact placeholder text, either written
		' by z_TopRowsSet or present in a template.
		If Lo_objExlsheet.cells(3, Lo_nBeginR + 1).value = "报表日期：" Then
			Lo_objExlsheet.cells(3, Lo_nBeginR + 1).value = "报表日期：" & dllCommon_cj.namDates.DateToStr_d(Now)
		End If
		'保留原题型标题时，不更新“标题”
		If Not lYbFile1 OrElse hasTitleChanged Then
			Call z_ColTitleSet(Lo_objExlapp, Lo_objExlsheet, Lo_nBeginR, Lo_nBeginC, arrSxZdmc, lYbFile1, nFlag_yb)
		End If
		'保留原题型标题时，不更新“标题宽度”
		If Not lYbFile1 Then
			Call z_ColWidthSet(Lo_objExlsheet, Lo_nBeginR, Lo_nBeginC, arrSxZdmc)
		End If

		'处理标题分类码的Array
		Dim titleCode_array(nSxZdmc_Count - 1) As String
		' For grouped output, the row-4 titles are read back after z_ColTitleSet has run, so each
		' group can repeat the headings exactly as they now appear in the sheet.
		If nInclCount > 0 Then
			For nTT = 0 To nSxZdmc_Count - 1
				titleCode_array(nTT) = Lo_objExlsheet.cells(4, Lo_nBeginR + nTT + 1).value
			Next
		End If

		' The fill colour and font of A4 are captured so that repeated heading rows copy the style
		' of the first heading row, whether it came from the template or from z_ColTitleSet.
		Dim hcell1 As Integer = Lo_objExlsheet.Range("A4").interior.ColorIndex
		Dim cFontName1 As String = Lo_objExlsheet.cells(4, 1).font.name
		'添加数据
		Dim nEndRow As Integer
		nEndRow = z_AddDataToCells(Lo_objExlsheet, Lo_nBeginR, Lo_nBeginC, oDtView1, arrSxZdmc, lYbFile1 _
				, nInclCount, titleCode_array, hcell1, cFontName1, oWaitMess, cMc_wjzy, nEachCount)
		'添加尾注
		Call z_AddEndNote(Lo_objExlapp, Lo_objExlsheet, aEndNote, nEndRow)

		' This Save writes to cTargFile because of the earlier SaveAs.
		Lo_objExlapp.ActiveWorkbook.Save()
		Catch eError As Exception
			' Any error while filling closes the workbook without saving, so the target keeps only
			' what the earlier SaveAs wrote.
			MessageBox.Show("意外错误，输出操作被取消！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Lo_objExlapp.ActiveWorkbook.Close(False)
			dllLihe_cj2.claExtractTex.ReleaseApp(Lo_objExlapp, Enums.FileType.Excel)
			Lo_objExlsheet = Nothing
			modNoWaitMess.NoShow(oWaitMess)
			Return -1
		End Try
		modNoWaitMess.NoShow(oWaitMess)
		Lo_lret = 1

		Lo_objExlapp.ActiveWorkbook.Close(False)
		dllLihe_cj2.claExtractTex.ReleaseApp(Lo_objExlapp, Enums.FileType.Excel)
		Lo_objExlsheet = Nothing

		If Lo_lret >= 1 Then
			Dim mbRes As DialogResult
			' Excel has already been released at this point. The user may open the finished file
			' with its associated program, after which the main form is minimized.
			mbRes = MessageBox.Show("‘输出文件’操作完毕！" & vbCrLf & cTargFile & vbCrLf _
			& vbCrLf & "是否继续打开该文件？", "提示", MessageBoxButtons.YesNo)
			If mbRes = DialogResult.Yes Then
				dllLihe_cj2.modOpenFile.OpenFileID(cTargFile)
				MainMdiForm.WindowState = FormWindowState.Minimized
			End If
		End If

		z_OutputExcel = Lo_lret
	End Function

	''' <summary>
	''' Creates or updates the template workbook itself rather than a data report. An existing file
	''' at cTempYbFile1 is opened for editing and saved in place; otherwise a new workbook is saved
	''' at that path. Returns 0 when Excel is unavailable or the file cannot be opened, -1 when the
	''' layout fails, and 1 on success.
	''' </summary>
	Public Shared Function z_OutExce_Yb(ByVal hasTitleChanged As Boolean, ByVal lOpen As Boolean, ByVal arrSxZdmc As Array _
			, ByVal cTempYbFile1 As String, ByVal cBt_1 As String, ByVal oWaitMess As Label, ByVal nFlag_yb As Integer) As Integer

		'功能：输出数据到文件
		'《调试表模板.xls》中第2行添加标题
		'入口：arrSxZdmc 存放“调试表模板”中，文件行次所对应的“转换字段名称”、“字段文本”、“字段字符长度”
		'		 arrSxZdmc(行号, 0)=“转换的文件中的‘字段名称’”
		'		 arrSxZdmc(行号, 1)=“字段文本”
		'		 arrSxZdmc(行号, 2)=“宽度”，默认为‘8’（对于文本字段，超过20字符设为18；对于数值字段，长度‘8+设置的长度’)
		'		cTempYbFile1 模板文件
		'		cBt_1为标题
		'返回值：Lo_lret 成功=1， 失败=0, 取消=-1
		Dim Lo_objExlapp As Object, Lo_objExlsheet As Object, lYbFile1 As Boolean
		Dim Lo_lret As Integer = 0, Lo_nBeginR As Integer, Lo_nBeginC As Integer

		If Not cTempYbFile1 Is Nothing AndAlso IO.File.Exists(cTempYbFile1) Then
			lYbFile1 = True
		Else
			lYbFile1 = False
		End If

		modNoWaitMess.ShowMess("正在生成Excel报表文件，请稍等 ....", oWaitMess)
		Lo_nBeginR = 0 : Lo_nBeginC = 0

		'取得Excel对象
		Dim oExtractTex As New dllLihe_cj2.claExtractTex
		Lo_objExlapp = oExtractTex.z_GetSourceApp(Enums.FileType.Excel)
		If Lo_objExlapp Is Nothing Then
			MessageBox.Show("没有安装 Excel 软件，不能生成报表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			modNoWaitMess.NoShow(oWaitMess)
			Return Lo_lret
		End If

		Try
			If IO.File.Exists(cTempYbFile1) Then
				' The third argument opens the file writable, so the final Save updates the
				' template in place.
				Lo_objExlapp.WorkBooks.Open(cTempYbFile1, , False)
			Else
				If cTempYbFile1.Length > 0 AndAlso IO.File.Exists(cTempYbFile1) Then
					Lo_objExlapp.WorkBooks.Add(cTempYbFile1)
				Else
					Lo_objExlapp.SheetsInNewWorkBook = 1
					Lo_objExlapp.WorkBooks.Add()
				End If
				Lo_objExlapp.ActiveWorkbook.SaveAs(cTempYbFile1, -4143)
			End If

			'定义Sheet
			Lo_objExlsheet = Lo_objExlapp.activesheet
		Catch eError As Exception
			MessageBox.Show(cTempYbFile1 & vbCrLf & "不能打开该文件，可能是该文件已经被打开，需先关闭该文件后，才能输出新报表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
			dllLihe_cj2.claExtractTex.ReleaseApp(Lo_objExlapp, Enums.FileType.Excel)
			modNoWaitMess.NoShow(oWaitMess)
			Return Lo_lret
		End Try

		Try
			' An existing template keeps its heading rows and widths; only a new file receives
			' them. Titles are rewritten for a new file, or when hasTitleChanged is set.
			If Not lYbFile1 Then
				Call z_TopRowsSet(Lo_objExlapp, Lo_objExlsheet, Lo_nBeginR, cBt_1, nFlag_yb)
			End If

			If lYbFile1 = False OrElse hasTitleChanged Then
				Call z_ColTitleSet(Lo_objExlapp, Lo_objExlsheet, Lo_nBeginR, Lo_nBeginC, arrSxZdmc, lYbFile1, nFlag_yb)
			End If

			If Not lYbFile1 Then
				Call z_ColWidthSet(Lo_objExlsheet, Lo_nBeginR, Lo_nBeginC, arrSxZdmc)
			End If

			Lo_objExlapp.ActiveWorkbook.Save()
		Catch eError As Exception
			MessageBox.Show("意外错误，输出操作被取消！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Lo_objExlapp.ActiveWorkbook.Close(False)
			dllLihe_cj2.claExtractTex.ReleaseApp(Lo_objExlapp, Enums.FileType.Excel)
			Lo_objExlsheet = Nothing
			modNoWaitMess.NoShow(oWaitMess)
			Return -1
		End Try

		modNoWaitMess.NoShow(oWaitMess)
		Lo_lret = 1

		' With lOpen, the Excel instance is made visible and not released, leaving the workbook
		' open for the user to edit.
		If lOpen Then
			Lo_objExlapp.visible = True
			Lo_objExlapp.activewindow.windowstate = -4137 'windowstateNormal
		Else
			Lo_objExlapp.ActiveWorkbook.Close(False)
			dllLihe_cj2.claExtractTex.ReleaseApp(Lo_objExlapp, Enums.FileType.Excel)
		End If
		Lo_objExlsheet = Nothing

		z_OutExce_Yb = Lo_lret
	End Function

	''' <summary>
	''' Writes the fixed heading block of a blank sheet: every row 19 high, the title in row 1, a
	''' red caption in row 2 (which is made 24 high), and the date placeholder in row 3 that
	''' z_OutputExcel later completes. The third parameter is a column offset; both callers pass 0,
	''' so these cells land in columns A and B.
	''' </summary>
	Private Shared Sub z_TopRowsSet(ByVal Exlapp As Object, ByVal Exlsheet As Object, ByVal Lo_nBeginC As Integer, ByVal cBt_1 As String, ByVal nFlag_yb As Integer)

		'设置行高
		Exlsheet.Cells.Select()
		Exlapp.Selection.RowHeight = 19

		' Only nFlag_yb 1 changes alignment: one value is set for the whole selected sheet, then a
		' different one for rows 1 to 3.
		If nFlag_yb = 1 Then

			'标题行高、行数、字体等的设置
			Exlapp.Selection.HorizontalAlignment = -4108
			Exlsheet.Rows("1:3").Select()
			Exlapp.Selection.HorizontalAlignment = -4131

		End If

		' Selecting C1 moves the selection off the whole sheet; the same reset follows the other
		' selection-based edits in this class.
		Exlsheet.Range("C1").Select()

		If cBt_1 <> "" Then
			Exlsheet.cells(1, Lo_nBeginC + 1).value = cBt_1
		End If
		Exlsheet.cells(2, Lo_nBeginC + 2).value = "报表"
		Exlsheet.cells(2, Lo_nBeginC + 2).font.color = RGB(255, 0, 0)
		Exlsheet.cells(2, Lo_nBeginC + 2).font.name = "黑体"

		Exlsheet.Rows("2:2").RowHeight = 24
		Exlsheet.cells(3, Lo_nBeginC + 1).value = "报表日期："

	End Sub

	''' <summary>
	''' Writes the row-4 titles from arrSxZdmc(i, 0). For a blank workbook, it also formats each
	''' column by the data field name in arrSxZdmc(i, 1): names starting with WJ1_C become text
	''' columns, and names starting with WJ1_I become numeric, taking their decimal count from
	''' arrSxZdmc(i, 2), unless nFlag_yb is 1. It then blanks stale titles to the right and styles
	''' the title row.
	''' </summary>
	Private Shared Sub z_ColTitleSet(ByVal Exlapp As Object, ByVal Exlsheet As Object, ByVal Lo_nBeginC As Integer, ByVal Lo_nEndC As Integer, _
			ByVal arrSxZdmc As String(,), ByVal lYbFile1 As Boolean, ByVal nFlag_yb As Integer)

		'1)设置“调试表”中，每列的格式
		''arrSxZdmc ‘调试表模板’中对应行号的“转换的字段名称”和“字段长度（宽度）”
		'		 arrSxZdmc(行号, 0)=“转换的文件中的‘字段名称’”
		'		 arrSxZdmc(行号, 1)=“字段文本”
		'		 arrSxZdmc(行号, 2)=“宽度”，默认为‘8’（对于文本字段，超过20字符设为18；对于数值字段，长度‘8+设置的长度’)
		'2)第4行的项目名称
		'3)第4行的项目标准码
		'4)清除多余的列行
		Dim nSxZdmc_Count As Integer
		Dim col_range As Char
		Dim Lo_nI As Integer, cColTitle As String, ftx As String
		Dim index As Integer

		nSxZdmc_Count = arrSxZdmc.GetLength(0)

		For Lo_nI = 0 To nSxZdmc_Count - 1

			If Not lYbFile1 Then

				ftx = arrSxZdmc(Lo_nI, 1)
				' The column letter comes from Chr(64 + n): with offset 0, field index 2 gives
				' Chr(67) = "C". This arithmetic yields single letters only, so fields must stay
				' within columns A to Z.
				col_range = Chr(Lo_nBeginC + Lo_nI + 1 + 64)
				If ftx.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
					Exlsheet.Columns(col_range & ":" & col_range).Select()
					Exlapp.Selection.NumberFormatLocal = "@" '采用“文本格式”
					Exlsheet.Range("C1").Select()
				ElseIf ftx.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) AndAlso nFlag_yb <> 1 Then
					' Val followed by CInt turns the third entry into a decimal count. A value of
					' 0, or a non-numeric entry, picks the plain integer format "0_ "; any other
					' value appends decimal places built by Replicate from that count.
					index = CInt(Val(arrSxZdmc(Lo_nI, 2)))
					Exlsheet.Columns(col_range & ":" & col_range).Select()
					If index = 0 Then
						Exlapp.Selection.NumberFormatLocal = "0_ "
					Else
						Exlapp.Selection.NumberFormatLocal = "0." & dllCommon_cj.namStrings.Replicate("0", index) & "_ "
					End If
					Exlsheet.Range("C1").Select()
				End If

			End If

			'列标准码
			cColTitle = arrSxZdmc(Lo_nI, 0)
			Exlsheet.cells(4, Lo_nBeginC + Lo_nI + 1).value = cColTitle

			'清除多余列
			If Lo_nBeginC > 0 Then
				If Lo_nBeginC = 1 Then
					Exlsheet.Range("A4").Select()
				Else
					col_range = Chr(Lo_nBeginC + 64)
					Exlsheet.Range("A4:" & col_range & "4").Select()
				End If
				Exlapp.Selection.ClearContents()
			End If
			If Lo_nEndC > 0 Then
				col_range = Chr(Lo_nBeginC + nSxZdmc_Count + 1 + 64)
				Exlsheet.Range(col_range & "4:Z4").Select()
				Exlapp.Selection.ClearContents()
			End If

			Exlsheet.Range("C1").Select()

		Next

		' Titles left over from a template with more columns are blanked and their fill reset. The
		' scan runs right from the first unused column and stops at the first cell that is already
		' empty, or after index 201.
		For Lo_nI = nSxZdmc_Count To 201

			If Exlsheet.cells(4, Lo_nBeginC + Lo_nI + 1).value <> "" Then
				Exlsheet.cells(4, Lo_nBeginC + Lo_nI + 1).value = ""
				Exlsheet.cells(4, Lo_nBeginC + Lo_nI + 1).interior.ColorIndex = -4142
			Else
				Exit For
			End If

		Next

		' col_range is the last title column. A blank workbook gets a fixed fill and font on the
		' title row; for a template, the fill and font of A4 are spread across the title row, and
		' cells past it up to Z4 are reset.
		col_range = Chr(Lo_nBeginC + nSxZdmc_Count + Lo_nEndC + 64)

		If Not lYbFile1 Then

			Exlsheet.Range("A4:" & col_range & "4").interior.ColorIndex = 34
			Exlsheet.Range("A4:" & col_range & "4").font.name = "黑体"

		Else

			Dim hcell1 As Integer = Exlsheet.Range("A4").interior.ColorIndex
			Exlsheet.Range("A4:" & col_range & "4").interior.ColorIndex = hcell1

			Dim cFontName1 As String = Exlsheet.Range("A4").font.name
			Exlsheet.Range("A4:" & col_range & "4").font.name = cFontName1

			col_range = Chr(Lo_nBeginC + nSxZdmc_Count + Lo_nEndC + 1 + 64)
			Exlsheet.Range(col_range & "4:Z4").interior.ColorIndex = 0
			Exlsheet.Range(col_range & "4:Z4").font.name = "宋体"

		End If

	End Sub

	''' <summary>
	''' Sets each field column's width from the prefix of its data field name and the number in
	''' arrSxZdmc(i, 2). WJ1_C widths step from 8 up to 12, 18 or 24 above 12, 20 and 40 characters;
	''' WJ1_I gets 8 plus its decimals; WJ1_T gets 17; anything else gets 8. For example, a WJ1_C
	''' field of length 30 gets 18, and a WJ1_I field with 2 decimals gets 10.
	''' </summary>
	Private Shared Sub z_ColWidthSet(ByVal Exlsheet As Object, ByVal Lo_nBeginC As Integer, ByVal Lo_nEndC As Integer, _
			ByVal arrSxZdmc As String(,))

		'设置“调试表”中，每列的宽度
		'arrSxZdmc ‘调试表模板’中对应行号的“转换的字段名称”和“字段长度（宽度）”
		'		 arrSxZdmc(行号, 0)=“转换的文件中的‘字段名称’”
		'		 arrSxZdmc(行号, 1)=“字段文本”
		'		 arrSxZdmc(行号, 2)=“宽度”，默认为‘8’（对于文本字段，超过20字符设为18；对于数值字段，长度‘8+设置的长度’)
		Dim nSxZdmc_Count As Integer, col_range As String, lastCol As Char
		Dim nI As Integer, ftx As String, index As Integer, nWidth As Integer

		nSxZdmc_Count = arrSxZdmc.GetLength(0)

		If Lo_nBeginC > 0 Then
			col_range = Chr(Lo_nBeginC + 64)
			Exlsheet.columns("A:" & col_range).columnwidth = 8
		End If

		For nI = 0 To nSxZdmc_Count - 1

			col_range = Chr(Lo_nBeginC + 64 + 1 + nI)

			ftx = arrSxZdmc(nI, 1)
			' Unlike the Val used in z_ColTitleSet, CInt throws on a non-numeric entry; within
			' z_OutputExcel that error is caught and the export returns -1.
			index = CInt(arrSxZdmc(nI, 2))

			nWidth = 8

			If ftx.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
				If index > 40 Then
					nWidth = 24
				ElseIf index > 20 Then
					nWidth = 18
				ElseIf index > 12 Then
					nWidth = 12
				End If
			ElseIf ftx.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
				nWidth = 8 + index
			ElseIf ftx.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
				nWidth = 17
			End If

			Exlsheet.columns(col_range & ":" & col_range).columnwidth = nWidth

		Next

		If Lo_nEndC > 0 Then
			col_range = Chr(Lo_nBeginC + 64 + nSxZdmc_Count + 1)
			lastCol = Chr(Lo_nBeginC + 64 + nSxZdmc_Count + Lo_nEndC)
			Exlsheet.columns(col_range & ":" & lastCol).columnwidth = 8
		End If

	End Sub

	''' <summary>
	''' Builds an address such as "A4:E7" from two column letters and two row numbers, then gives
	''' border indexes 1 to 4 weight 2 and border indexes 7 to 10 weight 3.
	''' </summary>
	Private Shared Sub z_ExlsheetSet1(ByVal Exlsheet As Object, ByVal cStarChar As Char, ByVal cEndChar As Char, ByVal nStarRowNum As Integer, ByVal nEndRowNum As Integer)

		Dim col_range As String

		col_range = cStarChar & nStarRowNum.ToString & ":" & cEndChar & nEndRowNum.ToString
		Exlsheet.Range(col_range).Borders(1).Weight = 2
		Exlsheet.Range(col_range).Borders(2).Weight = 2
		Exlsheet.Range(col_range).Borders(3).Weight = 2
		Exlsheet.Range(col_range).Borders(4).Weight = 2

		Exlsheet.Range(col_range).Borders(7).Weight = 3
		Exlsheet.Range(col_range).Borders(8).Weight = 3
		Exlsheet.Range(col_range).Borders(9).Weight = 3
		Exlsheet.Range(col_range).Borders(10).Weight = 3

	End Sub

	''' <summary>
	''' Applies font size 11 to the rectangle from column cStarChar at row nStarRowNum to column
	''' cEndChar at row nEndRowNum, after setting a row height of 19.
	''' </summary>
	Private Shared Sub z_ExlsheetSet2(ByVal Exlsheet As Object, ByVal cStarChar As Char, ByVal cEndChar As Char, ByVal nStarRowNum As Integer, ByVal nEndRowNum As Integer)

		Dim col_range As String

		col_range = cStarChar & ":" & nEndRowNum.ToString
		Exlsheet.Rows(col_range).RowHeight = 19

		col_range = cStarChar & nStarRowNum.ToString & ":" & cEndChar & nEndRowNum.ToString
		Exlsheet.Range(col_range).font.size = 11

	End Sub

	''' <summary>
	''' Writes one sheet row per view record starting at row 5 and returns the last sheet row used.
	''' Each value is looked up by the data column named in arrSxZdmc(k, 1); a missing column or
	''' DBNull leaves the cell empty. With nInclCount above 0, records are boxed in groups and the
	''' aTitleName1 headings are repeated in the captured colour and font. With cMc_wjzy set and a
	''' wjzy column present, a merged text row follows every nEachCount records.
	''' </summary>
	Private Shared Function z_AddDataToCells(ByVal Exlsheet As Object, ByVal Lo_nBeginC As Integer, ByVal Lo_nEndC As Integer, _
			ByVal oDtView1 As DataView, ByVal arrSxZdmc As String(,), ByVal lYbFile1 As Boolean, ByVal nInclCount As Integer _
				, ByVal aTitleName1() As String, ByVal nTitleBackColor As Integer, ByVal cTitleFontName As String _
				, ByVal oWaitMess As Label, ByVal cMc_wjzy As String, ByVal nEachCount As Integer) As Integer

		'功能：向调试表添加数据
		'1)对于《作业》文件字段。CRLF转换为空格
		'2)对于字符型、数值型数据。检查下载'调试表模板文件'中需要的和实际存在的字段
		'3)记录不连续下载，自动下移几行，重现标题

		'arrSxZdmc ‘调试表模板’中对应行号的“转换的字段名称”和“字段长度（宽度）”
		'		 arrSxZdmc(行号, 0)=“转换的文件中的‘字段名称’”
		'		 arrSxZdmc(行号, 1)=“字段文本”
		'		 arrSxZdmc(行号, 2)=“宽度”，默认为‘8’（对于文本字段，超过20字符设为18；对于数值字段，长度‘8+设置的长度’)
		Dim wjzySymbl As Char, startSymbl As Char, endSymbl As Char
		Dim cBzjs As String = ""

		Dim nCurRow As Integer = 0 '该大记录中的当前行序号(0开始)
		Dim xh As Integer = 0 '当前记录序号(0开始)
		Dim nCurXh As Integer = 4 '当前Excel写入行号，从第4行开始
		Dim nWjzyXhStar As Integer = 0 '当前大文本记录中的‘文件字段’开始写入行序号
		Dim nNextNote As Integer = 10 '每增加10行，就向进程传一次
		Dim nSxZdmc_Count As Integer

		'记录数
		Dim nRowCount As Integer = oDtView1.Count - 1
		Dim nRow As Integer
		Dim k As Integer
		Dim oResDt As dllLihe_cj2.claExtractTex = Nothing
		' The text row needs both a label and a wjzy column; otherwise cMc_wjzy is cleared so
		' every later check on it skips the feature.
		If Not cMc_wjzy Is Nothing AndAlso oDtView1.Table.Columns.Contains("wjzy") Then
			oResDt = New dllLihe_cj2.claExtractTex
		Else
			If Not cMc_wjzy Is Nothing Then
				cMc_wjzy = Nothing
			End If
			oResDt = Nothing
		End If
		'计算“输出文件行数”
		nSxZdmc_Count = arrSxZdmc.GetLength(0)
		' wjzySymbl is the letter of the last field column (callers pass offsets of 0), so 5
		' fields give "E". It bounds both the borders and the colouring of repeated headings.
		wjzySymbl = Chr(Lo_nBeginC + nSxZdmc_Count + Lo_nEndC + 64)
		Dim rowView1 As DataRowView

		For nRow = 0 To nRowCount

			Dim item As String

			rowView1 = oDtView1.Item(nRow)

			If Not cMc_wjzy Is Nothing Then
				nCurRow = nCurRow + 1
				' Text is taken from the wjzy value of the first record in each block of
				' nEachCount records, converted by z_GetHtmTex2 and trimmed, and written after the
				' block's last record.
				If nCurRow = 1 Then
					If rowView1("wjzy") IsNot DBNull.Value Then
						cBzjs = oResDt.z_GetHtmTex2(CStr(rowView1("wjzy"))).Trim()
					Else
						cBzjs = ""
					End If
				End If
			End If
			' xh counts records in the current group and stops rising at nInclCount; with
			' nInclCount 0 it stays 0.
			If xh < nInclCount Then
				xh = xh + 1
			End If
			nCurXh = nCurXh + 1
			' The progress text is refreshed every 10 sheet rows, when nCurXh reaches 10, 20 and
			' so on.
			If nCurXh >= nNextNote Then
				Call ShowMess("正在生成Excel报表文件，行数 " & nNextNote.ToString() & " ...", oWaitMess)
				nNextNote = nNextNote + 10
			End If

			For k = 0 To nSxZdmc_Count - 1 '获取“可能有效的列数”

				Dim vRowItem As Object

				item = arrSxZdmc(k, 1)

				If oDtView1.Table.Columns.Contains(item) AndAlso rowView1(item) IsNot DBNull.Value Then

					vRowItem = rowView1(item)

					' WJ1_C values are trimmed strings, WJ1_I values become Double, and any other
					' prefix is converted with CDate. Such a field must therefore hold something
					' CDate accepts, or the error aborts the export through the caller's Catch.
					If item.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
						vRowItem = CStr(vRowItem).Trim()
					ElseIf item.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
						vRowItem = CDbl(vRowItem)
					Else
						If vRowItem Is Nothing Then
							vRowItem = ""
						Else
							vRowItem = CDate(vRowItem)
						End If
					End If

					Exlsheet.cells(nCurXh, Lo_nBeginC + k + 1).value = vRowItem

				End If

			Next

			' nCurRow is at least 1 here, so nEachCount 0 never adds a text row. With nEachCount 2
			' and 3 fields, one row is added after every second record: column A holds cMc_wjzy,
			' and columns B to C are merged to hold the text.
			If Not cMc_wjzy Is Nothing AndAlso nEachCount = nCurRow Then
				'新加一行
				nCurXh = nCurXh + 1
				'合并横排单元格、写入单元文本
				startSymbl = Chr(Lo_nBeginC + 2 + 64)
				endSymbl = Chr(Lo_nBeginC + nSxZdmc_Count + 64)

				Exlsheet.Range(startSymbl & nCurXh.ToString & ":" & endSymbl & nCurXh.ToString).Select()
				Exlsheet.Application.Selection.MergeCells = True
				Exlsheet.Range(startSymbl & nCurXh.ToString).Select()
				Exlsheet.Application.Selection.HorizontalAlignment = -4131 '左对齐

				Exlsheet.cells(nCurXh, Lo_nBeginC + 1).value = cMc_wjzy
				Exlsheet.cells(nCurXh, Lo_nBeginC + 2).value = cBzjs

				'重新初始化‘文件字段’计数器
				nCurRow = 0
			End If

			' Trace with nInclCount 3 and no text rows: records go to rows 5, 6 and 7, and the
			' border covers rows 4 to 7 (7 - 3 = 4, which includes the title row). The next
			' headings go to row 9 and the next group starts at row 10, its border again beginning
			' at its heading row (12 - 3 = 9).
			If nInclCount > 0 AndAlso xh = nInclCount Then

				Dim nRowCount2 As Integer

				If Not cMc_wjzy Is Nothing Then
					' While text rows are active, the boxed block starts one row earlier than the
					' plain count gives.
					nRowCount2 = nCurXh - xh - 1
				Else
					nRowCount2 = nCurXh - xh
				End If

				Call z_ExlsheetSet1(Exlsheet, "A"c, wjzySymbl, nRowCount2, nCurXh)

				' No headings are repeated after the final record, so the sheet ends on the last
				' boxed group.
				If nRow <> nRowCount Then

					nCurXh = nCurXh + 1

					nCurXh = nCurXh + 1
					For k = 0 To nSxZdmc_Count - 1
						Exlsheet.cells(nCurXh, Lo_nBeginC + k + 1).value = aTitleName1(k)
					Next k

					nWjzyXhStar = nCurXh
					Exlsheet.Range("A" & nWjzyXhStar.ToString & ":" & wjzySymbl & nWjzyXhStar.ToString).interior.ColorIndex = nTitleBackColor
					Exlsheet.Range("A" & nWjzyXhStar.ToString & ":" & wjzySymbl & nWjzyXhStar.ToString).font.name = cTitleFontName

				End If

				xh = 0

			End If

		Next

		' Without grouping, a single border block spans from title row 4 to the last written row.
		If nInclCount <= 0 Then
			Call z_ExlsheetSet1(Exlsheet, "A"c, wjzySymbl, 4, nCurXh)
		End If

		Return nCurXh

	End Function

	''' <summary>
	''' Leaves one blank row after nCurLine, writes each note into column A of the following rows,
	''' aligns all those rows, and returns the last row used; with no notes it returns nCurLine
	''' unchanged. For example, nCurLine 20 with two notes writes rows 22 and 23, aligns rows 21:23,
	''' and returns 23.
	''' </summary>
	Private Shared Function z_AddEndNote(ByVal Exlapp As Object, ByVal Exlsheet As Object, ByVal aEndNote() As String, ByVal nCurLine As Integer) As Integer

		Dim nCurRow As Integer = nCurLine
		Dim cTemp As String

		If Not aEndNote Is Nothing AndAlso aEndNote.Length > 0 Then
			nCurRow = nCurRow + 1
			Dim nI As Integer
			For nI = 0 To aEndNote.Length - 1
				nCurRow = nCurRow + 1
				Exlsheet.cells(nCurRow, 1).value = aEndNote(nI)
			Next

			cTemp = (nCurLine + 1).ToString & ":" & nCurRow.ToString
			Exlsheet.Rows(cTemp).Select()
			Exlapp.Selection.HorizontalAlignment = -4131
			Exlsheet.Range("C1").Select()
		End If

		Return nCurRow

	End Function

End Class
