''' <summary>
''' A child window that shows the HTML held in a data row's "wjzy" field in a cjWebBrowsEdit control
''' filling the form, editable unless built read-only. The constructor keeps the row and the
''' file-manager form, and names the window after the row's trimmed "rqsj" value. On Load the editor
''' is loaded against the container window first, and only then given the HTML and the edit flag. On
''' closing, the forWebBrowsMdi container decides through z_CloseItemDel whether the close goes
''' ahead. When its close menu is left empty, the container is disposed once this window has closed,
''' and the file manager's preview is refreshed.
''' </summary>
Public Class forWebBrowsEdit: Inherits System.Windows.Forms.Form
    Public zn_Xxkbh as integer
    Public zc_Bmc As string
    Public zl_ReadOnly As Boolean = False
    Public zn_UpdaPara As Integer
    Public zo_Wj1Row As DataRow = nothing
    Public zo_forFileMana As forFileMana_ =nothing
    Public WithEvents zo_WebBrowsEdit1 As cjWebBrowsEdit
    Public Sub New ( cTittle as string, nXxkbh as integer, lReadOnly As Boolean, nUpdaPara As Integer, _
                            oWj1Row As DataRow, oForFileMana As forFileMana_)
        '此调用是设计器所必需的。
        MyBase.new()
        InitializeComponent()
        ' oWj1Row is read here before anything checks it, so a null row, or a null "rqsj" or "bmc"
        ' field, fails inside the constructor.
        Dim cRqsj as string  = oWj1Row("rqsj").Trim()
        Dim cBmc as string = oWj1Row("bmc").Trim()
        zo_Wj1Row = oWj1Row
        zo_forFileMana = oForFileMana
        '在 InitializeComponent() 调用之后添加任何初始化。
        Me.text = cTittle
        Me.Name = cRqsj
        zn_Xxkbh = nXxkbh
        zc_Bmc = cBmc
        zl_ReadOnly = lReadOnly
        zn_UpdaPara = nUpdaPara
        zo_WebBrowsEdit1 = new cjWebBrowsEdit()
        zo_WebBrowsEdit1.Dock = System.Windows.Forms.DockStyle.Fill
        zo_WebBrowsEdit1.Name = "zo_WebBrowsEdit1"
        zo_WebBrowsEdit1.TabIndex = 0 

        Me.Controls.add( zo_WebBrowsEdit1 )        
    End Sub
    Private Sub forforHtmlEdit_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        zo_WebBrowsEdit1.z_Load( 0, Me.MdiParent)
        ' Lets pending window messages be handled between the editor's z_Load and z_init.
        Application.DoEvents() 

        Dim cHtml as string = zo_Wj1Row("wjzy").Trim()
        Dim IsEdit as Boolean
        If zl_ReadOnly Then
            IsEdit = False
        Else
            IsEdit = True
        End If
        z_New(cHtml, IsEdit)
    End Sub

    Private Sub z_New(cHtml As String, IsEdit as Boolean)        
        zo_WebBrowsEdit1.z_init( cHtml, IsEdit , 0 )
    End Sub
    Private Sub forforHtmlEdit_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cName as string = Me.Name
        ' A modal container (the single-note editor) closes without closing its children on Windows; Mono closes them first.
        If e.CloseReason = Windows.Forms.CloseReason.MdiFormClosing AndAlso Me.MdiParent.Modal Then Exit Sub
        Dim lnDr As DialogResult 
        ' A Cancel answer keeps this window open, and the menu check below is skipped.
        lnDr = DirectCast(Me.MdiParent,forWebBrowsMdi).z_CloseItemDel( Me )
        If lnDr = System.Windows.Forms.DialogResult.Cancel Then
            e.Cancel = True 
        Else
            If DirectCast(Me.mdiParent,forWebBrowsMdi).M1Close.DropDownItems.Count = 0 then
                Dim oMdi As Form = Me.MdiParent
                AddHandler Me.FormClosed, Sub() oMdi.Dispose()    ' once this window has closed: Mono ends its close through the container
                If zo_forFileMana IsNot Nothing AndAlso zo_Wj1Row IsNot Nothing AndAlso zo_forFileMana.Wj8RowV IsNot Nothing Then
                    zo_forFileMana.z_FrashPreVie_1 ( zo_Wj1Row , 1)
                End If
            End If
        End If
        ' This runs even when the close was cancelled above.
        If e.CloseReason <> Windows.Forms.CloseReason.MdiFormClosing Then
            DirectCast(Me.MdiParent, forWebBrowsMdi).zn_CloseDia = -1
        End If
    End Sub
End Class
