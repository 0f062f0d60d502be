' Stand-in for the maker's library dllLihe_cj2: the field editors of the record forms (claWjsxCtrl, cjCombTex_zf, cjCombNumeric/cjCombNumer_sz, cjNumerBut, cjCombTPicker/cjCombTPick_rq), written from their callers in StudFiles.
Imports dllLihe_cj
Imports dllCommon_cj

Namespace dllLihe_cj2

    ''' <summary>
    ''' One field row: caption CjLabel1 (96 px, right-aligned), the value box at x=100 and, behind it, the list of preset
    ''' values CjComboBox1 whose drop-down arrow shows at the right of the box (hidden without presets). Choosing a preset
    ''' sets the value. The forms reach every WJ1_* row through this type or late-bound.
    ''' </summary>
    Public MustInherit Class claWjsxCtrl
        Inherits UserControl
        Public CjLabel1 As New cjLabel
        Public CjComboBox1 As New cjComboBox
        Private zo_Edit As Control

        ''' <summary>Called by each editor's constructor with its value box.</summary>
        Protected Sub z_Init(ByVal oEdit As Control, ByVal nEditWidth As Integer)
            zo_Edit = oEdit
            BackColor = Color.Transparent
            CjLabel1.AutoSize = False : CjLabel1.BackColor = Color.Transparent
            CjLabel1.Location = New Point(0, 4) : CjLabel1.Size = New Size(96, 15) : CjLabel1.TextAlign = ContentAlignment.TopRight
            oEdit.Location = New Point(100, 0) : oEdit.Width = nEditWidth
            CjComboBox1.DropDownStyle = ComboBoxStyle.DropDownList : CjComboBox1.TabStop = False : CjComboBox1.Visible = False
            CjComboBox1.Location = oEdit.Location : CjComboBox1.Width = nEditWidth + 20
            ' The box is added first, so it lies in front of the list and covers all of it but the arrow.
            Controls.Add(oEdit) : Controls.Add(CjComboBox1) : Controls.Add(CjLabel1)
            Height = 27
            z_Arrange()
            AddHandler CjComboBox1.SelectionChangeCommitted, Sub() z_Value(CjComboBox1.SelectedItem)
            AddHandler CjComboBox1.LocationChanged, Sub() z_Arrange()
            AddHandler CjComboBox1.SizeChanged, Sub() z_Arrange()
        End Sub

        ''' <summary>Places what follows the list and sets the row's width.</summary>
        Protected Overridable Sub z_Arrange()
            Width = CjComboBox1.Right + 2
        End Sub

        ''' <summary>Width of the value box; the list follows it.</summary>
        Protected Sub z_EditWidth(ByVal nWidth As Integer)
            zo_Edit.Width = nWidth
            CjComboBox1.Left = zo_Edit.Left : CjComboBox1.Width = nWidth + 20
        End Sub

        Public MustOverride Function z_GetValue() As String

        ''' <summary>Sets the value from its database text (or value); Nothing clears it.</summary>
        Public MustOverride Sub z_Value(ByVal oValue As Object)

        ''' <summary>Replaces the preset values (sx_bz lines; the marker line of tree-edited fields is left out).</summary>
        Public Sub z_CjComboBox1Set(ByVal aSxbz() As String)
            CjComboBox1.Items.Clear()
            If aSxbz IsNot Nothing Then CjComboBox1.Items.AddRange(aSxbz.Where(Function(c) c IsNot Nothing AndAlso c <> "<ZdTreeEdit>").ToArray)
            CjComboBox1.Visible = CjComboBox1.Items.Count > 0
        End Sub

        ''' <summary>False makes the value read-only (fields the program fills itself).</summary>
        Public Overridable Sub z_IsEnable(ByVal lEnable As Boolean)
            If TypeOf zo_Edit Is TextBoxBase Then
                DirectCast(zo_Edit, TextBoxBase).ReadOnly = Not lEnable
            Else
                zo_Edit.Enabled = lEnable
            End If
            CjComboBox1.Enabled = lEnable
        End Sub

        ''' <summary>Text colour of the record (rowfcolor, ARGB; 0 = black).</summary>
        Public Sub z_ForeColor(ByVal nColor As Integer)
            zo_Edit.ForeColor = Color.FromArgb(255, Color.FromArgb(nColor))
        End Sub

        Protected Shared Function z_IsEmpty(ByVal oValue As Object) As Boolean
            Return oValue Is Nothing OrElse IsDBNull(oValue) OrElse oValue.ToString.Trim = ""
        End Function
    End Class

    ''' <summary>Text field (WJ1_C..); in a search condition CjCheckBox1 ("非") negates it.</summary>
    Public Class cjCombTex_zf
        Inherits claWjsxCtrl
        Public CjTextBox1 As New cjTextBox
        Public CjCheckBox1 As New cjCheckBox

        Public Sub New()
            CjCheckBox1.Text = "非" : CjCheckBox1.AutoSize = True : CjCheckBox1.Visible = False : CjCheckBox1.Top = 3
            Controls.Add(CjCheckBox1)
            z_Init(CjTextBox1, 200)
        End Sub

        Protected Overrides Sub z_Arrange()
            CjCheckBox1.Left = CjComboBox1.Right + 4
            Width = CjCheckBox1.Left + 40
        End Sub

        ''' <summary>nLen = field length (characters); the box is sized from it.</summary>
        Public Sub z_Load(ByVal nLen As Integer, ByVal cTitle As String, ByVal cValue As String, ByVal aSxbz() As String)
            CjLabel1.Text = cTitle
            z_Load2(nLen, aSxbz)
            z_Value(cValue)
            z_SetWidth(nLen, 400)
        End Sub

        ''' <summary>Loads a saved search condition: text cJsnr1, negation cJsnr2 ("True"/"False").</summary>
        Public Sub z_Load1(ByVal nCdxz As Integer, ByVal cTitle As String, ByVal cJsnr1 As String, ByVal aSxbz() As String, ByVal cJsnr2 As String)
            CjLabel1.Text = cTitle
            z_Load2(nCdxz, aSxbz)
            z_Value(cJsnr1)
            CjCheckBox1.Checked = (cJsnr2 = "True")
        End Sub

        ''' <summary>Length limit (0 = none) and preset values of the field now chosen.</summary>
        Public Sub z_Load2(ByVal nCdxz As Integer, ByVal aSxbz() As String)
            CjTextBox1.MaxLength = If(nCdxz > 0, nCdxz, 32767)
            z_CjComboBox1Set(aSxbz)
        End Sub

        ''' <summary>Box width from the field length, the whole row kept within nMaxWidth.</summary>
        Public Sub z_SetWidth(ByVal nLen As Integer, ByVal nMaxWidth As Integer)
            z_EditWidth(Math.Max(40, Math.Min(nLen * 7 + 8, nMaxWidth - CjTextBox1.Left - 20 - 44)))
        End Sub

        Public Overrides Function z_GetValue() As String
            Return CjTextBox1.Text
        End Function

        Public Overrides Sub z_Value(ByVal oValue As Object)
            CjTextBox1.Text = If(z_IsEmpty(oValue), "", oValue.ToString.Trim)
            ' The list shows the value when it is one of its presets (the form may hide the box).
            CjComboBox1.SelectedIndex = CjComboBox1.Items.IndexOf(CjTextBox1.Text)
        End Sub
    End Class

    ''' <summary>Number field (WJ1_I..); nLen = decimal places.</summary>
    Public Class cjCombNumeric
        Inherits claWjsxCtrl
        Public CjNumeric1 As New cjNumeric

        Public Sub New()
            CjNumeric1.Minimum = -999999999999D : CjNumeric1.Maximum = 999999999999D
            z_Init(CjNumeric1, 120)
        End Sub

        Public Sub z_Load(ByVal nLen As Integer, ByVal cTitle As String, ByVal cValue As String, ByVal aSxbz() As String)
            CjLabel1.Text = cTitle
            CjNumeric1.DecimalPlaces = Math.Max(0, Math.Min(nLen, 10))
            z_CjComboBox1Set(aSxbz)
            z_Value(cValue)
        End Sub

        Public Overrides Function z_GetValue() As String
            Return CjNumeric1.Value.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Overrides Sub z_Value(ByVal oValue As Object)
            CjNumeric1.Value = If(z_IsEmpty(oValue), 0D, CDec(Val(oValue.ToString)))
        End Sub
    End Class

    Public Class cjCombNumer_sz
        Inherits cjCombNumeric
    End Class

    ''' <summary>Total score (WJ1_I81): a number with a "合计" button that adds up the score items (WJ1_ITmp_*) beside it.</summary>
    Public Class cjNumerBut
        Inherits cjCombNumeric
        Private ReadOnly zo_butSum As New cjButton
        Private zl_ButVisi As Boolean = True

        Public Sub New()
            zo_butSum.Text = "合计" : zo_butSum.Size = New Size(50, 23) : zo_butSum.Top = 0
            Controls.Add(zo_butSum)
            z_Arrange()
            AddHandler zo_butSum.Click, Sub() CjNumeric1.Value = z_ItemsSum()
        End Sub

        Protected Overrides Sub z_Arrange()
            If zo_butSum Is Nothing Then Return ' called by the base constructor before this one has run
            zo_butSum.Left = CjComboBox1.Right + 4
            Width = zo_butSum.Right + 2
        End Sub

        Public Overloads Sub z_Load(ByVal nLen As Integer, ByVal cTitle As String, ByVal nValue As Integer)
            z_Load(nLen, cTitle, nValue.ToString, Nothing)
        End Sub

        Private Function z_Items() As IEnumerable(Of cjCombNumeric)
            If Parent Is Nothing Then Return Enumerable.Empty(Of cjCombNumeric)()
            Return Parent.Controls.OfType(Of cjCombNumeric).Where(Function(o) o.Name.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase))
        End Function

        Private Function z_ItemsSum() As Decimal
            Return z_Items.Sum(Function(o) o.CjNumeric1.Value)
        End Function

        ''' <summary>Shows the button only when there are score items to add up; returns whether it shows.</summary>
        Public Function z_ButtVisi() As Boolean
            zl_ButVisi = z_Items.Any
            zo_butSum.Visible = zl_ButVisi
            Return zl_ButVisi
        End Function

        Public Overrides Sub z_IsEnable(ByVal lEnable As Boolean)
            MyBase.z_IsEnable(lEnable)
            zo_butSum.Enabled = lEnable
        End Sub
    End Class

    ''' <summary>Date-time field (WJ1_T..), value text as namDates.DateToStr_s.</summary>
    Public Class cjCombTPicker
        Inherits claWjsxCtrl
        Public CjDateTimePicker1 As New DateTimePicker

        Public Sub New()
            CjDateTimePicker1.Format = DateTimePickerFormat.Custom
            CjDateTimePicker1.CustomFormat = "yyyy-MM-dd HH:mm:ss"
            z_Init(CjDateTimePicker1, 150)
        End Sub

        Public Sub z_Load(ByVal cTitle As String, ByVal cValue As String, ByVal aSxbz() As String)
            CjLabel1.Text = cTitle
            z_CjComboBox1Set(aSxbz)
            z_Value(cValue)
        End Sub

        Public Overrides Function z_GetValue() As String
            Return namDates.DateToStr_s(CjDateTimePicker1.Value)
        End Function

        ''' <summary>Nothing or empty text sets the current time.</summary>
        Public Overrides Sub z_Value(ByVal oValue As Object)
            If z_IsEmpty(oValue) Then
                CjDateTimePicker1.Value = Now
            ElseIf TypeOf oValue Is Date Then
                CjDateTimePicker1.Value = CDate(oValue)
            Else
                CjDateTimePicker1.Value = namDates.StrToDate(oValue.ToString.Trim, Now, 1)
            End If
        End Sub
    End Class

    Public Class cjCombTPick_rq
        Inherits cjCombTPicker
    End Class
End Namespace
