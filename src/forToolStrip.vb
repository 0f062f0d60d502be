' A settings dialog lets the user pick the main tool strip value. Each radio button in Panel1
' stands for the digit that ends its name, and the chosen digit is read from and written to
' claPubuni2.MainToolStrip.
Imports dllLihe_cj, dllLihe_cj2

Public Class forToolStrip
    Inherits for_Model1

    Private Sub forMainToolStripSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For Each rad As RadioButton In Me.Panel1.Controls
            ' Only the last character of each name is compared, so a button matches only a
            ' single-digit value.
            If rad.Name.Substring(rad.Name.Length - 1) = claPubuni2.MainToolStrip.ToString Then
                rad.Checked = True
                Exit For
            End If
        Next

        Me.HelpProvider1.SetHelpKeyword(Me, "42")
    End Sub

    Private Sub forToolStrip_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "42")
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        For Each rad As RadioButton In Me.Panel1.Controls
            If rad.Checked Then
                ' If the checked button already matches the stored value, the setting is left
                ' untouched.
                If rad.Name.Substring(rad.Name.Length - 1) = claPubuni2.MainToolStrip.ToString Then
                    Exit For
                End If
                ' Val turns the name's final digit into the number stored, so a button named
                ' ending in 2 stores 2.
                claPubuni2.MainToolStrip = Val(rad.Name.Substring(rad.Name.Length - 1))
                Exit For
            End If
        Next
        Me.z_close(1)
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.z_close(0)
    End Sub

End Class
