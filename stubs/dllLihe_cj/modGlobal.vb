' Stand-in for the maker's library dllLihe_cj: the global state (modGlobal) and the UI font (claPubunit), written from their callers in StudFiles.
Imports System.Data.SqlServerCe

Namespace dllLihe_cj

    Public Module modGlobal
        ''' <summary>Name and folder of the current data set (数据集); set by modDataConll.</summary>
        Public shaDataConllName As String = ""
        Public shaDataConllPath As String = ""
        ''' <summary>The program's folder (model_sdf, modelXxk_copy, RegistMm …); the program never sets it.</summary>
        Public shaDefaultPath As String = Application.StartupPath
        ''' <summary>Display scaling in percent (100 = normal); set by MainMdiForm.</summary>
        Public shaSysSizeLarge As Integer = 100
        ''' <summary>Shared connection to the data set's JL.sdf, made lazily by claDatumBusi.</summary>
        Public zo_JLConnObj As SqlCeConnection

        ''' <summary>Standard grid look: the UI font, row height from it, columns widened with the display scaling.</summary>
        Public Sub z_CtrlsBuju_Grid(ByVal oGrid As DataGridView)
            oGrid.Font = New Font(claPubunit.cjFontType, claPubunit.cjFontSize)
            oGrid.ColumnHeadersDefaultCellStyle.Font = oGrid.Font
            oGrid.RowTemplate.Height = oGrid.Font.Height + 8
            For Each oRow As DataGridViewRow In oGrid.Rows
                oRow.Height = oGrid.RowTemplate.Height
            Next
            If shaSysSizeLarge >= 110 Then
                For Each oCol As DataGridViewColumn In oGrid.Columns
                    oCol.Width = CInt(oCol.Width * shaSysSizeLarge / 100)
                Next
            End If
        End Sub
    End Module

    Public Module claPubunit
        ''' <summary>UI font size (set by forSystemSet) and family (never set by the program: the first CJK font installed).</summary>
        Public cjFontSize As Single = 9
        Public cjFontType As String = z_DefaultFont()

        Private Function z_DefaultFont() As String
            Dim aInstalled As String() = (New Drawing.Text.InstalledFontCollection).Families.Select(Function(f) f.Name).ToArray
            For Each cName As String In {"宋体", "SimSun", "WenQuanYi Zen Hei", "Noto Sans CJK SC", "AR PL UMing CN"}
                If aInstalled.Contains(cName) Then Return cName
            Next
            Return SystemFonts.DefaultFont.Name
        End Function
    End Module

End Namespace
