' Copies wj1Row's WJ1_ column values into the matching controls on a forFileProperty panel. It
' also turns edits in the two-text-box control into a SQL assignment list and writes the new
' values back into the same wj1Row.
Imports dllLihe_cj

Public Class modFileProperty_st

#Region "qwyg"
    Public Shared Sub z_PropSet_ks(ByVal oFormFileProp As forFileProperty)
        Dim cSxCod As String
        Dim nLeft As Integer, nTop As Integer
        ' oCol is Object, so Name, z_Value, left, top and Width are late-bound calls. Only
        ' controls whose name is also a column of wj1Row's table are filled.
        For Each oCol As Object In CType(oFormFileProp.CjPanel1, Control).Controls
            cSxCod = oCol.Name
            If cSxCod.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) AndAlso oFormFileProp.wj1Row.Table.Columns.Contains(cSxCod) Then
                oCol.z_Value(oFormFileProp.wj1Row(cSxCod).ToString.Trim)

                If cSxCod.ToUpper = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.YhowName, Nothing).ToUpper Then
                    If Not (oFormFileProp.zo_cheChanYhmc Is Nothing) Then
                        ' zo_cheChanYhmc is placed 3 pixels right of the YhowName control's right
                        ' edge and 3 pixels below its top.
                        nLeft = oCol.left + oCol.Width + 3
                        nTop = oCol.top + 3
                        oFormFileProp.zo_cheChanYhmc.Location = New Point(nLeft, nTop)
                    End If
                End If
            End If
        Next
        oFormFileProp.cjPanel1Scroll()
    End Sub

    Public Shared Function z_2TexChange(ByVal oFormFileProp As forFileProperty, ByVal oCtrl As Windows.Forms.Control) As String
        Dim cFields(,) As String = New String(1, 1) {}      '最后一个是值
        Dim cRet As String = ""
        If oCtrl.Name = for_NewFile.con_Ctrl2TexBut1 Then
            cFields(0, 0) = "WJ1_C81"
            cFields(1, 0) = "WJ1_C82"
            cFields(0, 1) = CType(oCtrl, cj2TexBut).CjTextBox1.Text.Trim
            cFields(1, 1) = CType(oCtrl, cj2TexBut).CjTextBox2.Text.Trim
        Else
            cFields = New String(0, 1) {}      '最后一个是值
            cFields(0, 0) = "WJ1_C83"
            cFields(0, 1) = CType(oCtrl, cj2TexBut).CjTextBox1.Text.Trim
        End If

        ' Only changed fields are emitted and written back. For example, row value "A00" and text
        ' "A01" give "WJ1_C81='A01', ", with quotes doubled and the trailing comma left to the
        ' caller; a repeat call then returns "".
        For index As Integer = 0 To cFields.GetLength(0) - 1
            If oFormFileProp.wj1Row(cFields(index, 0)).ToString.Trim <> cFields(index, 1) Then
                cRet &= cFields(index, 0) & "='" & cFields(index, 1).Replace("'", "''") & "', "
                oFormFileProp.wj1Row(cFields(index, 0)) = cFields(index, 1)
            End If
        Next
        Return cRet

    End Function
#End Region 'qwyg

End Class
