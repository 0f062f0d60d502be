' Checks the identification code typed into a panel and, if every check passes, fetches a
' registration code for it and shows that code in the panel's registration field.
' z_PutCtrlValue_zchm returns 0 when either control is missing, -1 after a message for a failed
' check, and 1 once the code is in the control and in cZchm1.
Imports dllLihe_cj
Imports dllLihe_cj2
Imports dllCommon_cj

Public Class modRegiMana

    Public Shared Function z_PutCtrlValue_zchm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, _
                                              ByVal oPanel As Panel, ByRef cZchm1 As String) As Integer
        '返回是否继续
        Dim cWj1_czcm As String
        Dim oCombTex_zf_czcm As Object
        Dim cSbm As String
        Dim nXmAccessQx As Enums.XmAccessQx
        Dim nSoftVer As Enums.InsideVersion

        Dim cTemp As String

        z_PutCtrlValue_zchm = 0
        '判断识别码。
        cSbm = mod_NewFile.z_GetCtrlValue(oPanel, "Wj1_Csbm")
        If cSbm Is Nothing Then
            Exit Function
        ElseIf cSbm = "" Then
            MessageBox.Show("没输入‘识别码’。", "提示", MessageBoxButtons.OK)
            Return -1
        End If

        cWj1_czcm = "WJ1_Czcm"
        oCombTex_zf_czcm = mod_NewFile.z_GetCtrlObj(oPanel, cWj1_czcm)
        If oCombTex_zf_czcm Is Nothing Then
            Exit Function
        End If
        ' z_ChecSbm reports a problem as message text, and Nothing or an empty string means the
        ' code passed.
        cTemp = dllLihe_cj.modShoftRegi.z_ChecSbm(cSbm)
        If Not (cTemp Is Nothing OrElse cTemp = "") Then
            MessageBox.Show(cTemp, "提示", MessageBoxButtons.OK)
            Return -1
        End If

        '权限。
        nXmAccessQx = modXxkCMStripAcce.GetXmQx(oWj8RowV("xxkbh"), cBmc)
        ' Only users whose permission is ServiceWeb_NoAuth skip the product check. For everyone
        ' else, a code whose two-character prefix maps to ServiceWeb is refused.
        If nXmAccessQx <> Enums.XmAccessQx.ServiceWeb_NoAuth Then
            '权限判断完毕，下面是产品控制。
            nSoftVer = dllLihe_cj.modShoftRegi.z_GetSbmPre_i(cSbm.Substring(0, 2))
            If nSoftVer = Enums.InsideVersion.ServiceWeb Then
                MessageBox.Show("当前用户没有为‘利和Web服务’提供注册号码的权限。", "提示", MessageBoxButtons.OK)
                Return -1
            End If
        End If

        '获取串码。
        cZchm1 = claDatumBusi.GetSoftZchm(oWj8RowV, cBmc, cSbm)
        If cZchm1 Is Nothing OrElse cZchm1 = "" Then
            MessageBox.Show("没能获取‘注册号码’，可能是网络不通，或无此功能。", "提示", MessageBoxButtons.OK)
            Return -1
        End If

        '将值显示在控件上。
        CType(oCombTex_zf_czcm, cjCombTex_zf).z_Value(cZchm1)
        z_PutCtrlValue_zchm = 1
    End Function

End Class
