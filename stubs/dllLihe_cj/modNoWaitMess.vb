' Stand-in for the maker's library dllLihe_cj: modNoWaitMess (the non-modal "please wait" label), written from its callers in StudFiles.
Namespace dllLihe_cj

    Public Module modNoWaitMess
        ''' <summary>
        ''' Shows cMess. oHost is either the label a former call returned (its text is changed) or the control
        ''' the label is made on (forms and panels: ShowMess("", Me) makes it hidden, to be used later); Nothing shows nothing.
        ''' The label sits centred over its parent; an empty message hides it.
        ''' </summary>
        Public Function ShowMess(ByVal cMess As String, ByVal oHost As Control) As Label
            If oHost Is Nothing Then Return Nothing     ' no label (modFilesOut.z_OutputLihe deletes moved records without one)
            Dim oLabel As Label = TryCast(oHost, Label)
            If oLabel Is Nothing Then
                oLabel = New Label With {.AutoSize = True, .BorderStyle = BorderStyle.FixedSingle, .Padding = New Padding(12, 8, 12, 8),
                                         .BackColor = SystemColors.Info, .ForeColor = SystemColors.InfoText, .Visible = False,
                                         .Font = New Font(claPubunit.cjFontType, claPubunit.cjFontSize + 1, FontStyle.Bold)}
                oHost.Controls.Add(oLabel)
            End If
            oLabel.Text = cMess
            If cMess = "" OrElse oLabel.Parent Is Nothing Then
                oLabel.Visible = False
                Return oLabel
            End If
            Dim oParent As Control = oLabel.Parent
            oLabel.Location = New Point(Math.Max(0, (oParent.ClientSize.Width - oLabel.Width) \ 2),
                                        Math.Max(0, (oParent.ClientSize.Height - oLabel.Height) \ 2))
            oLabel.Visible = True
            oLabel.BringToFront()
            oLabel.Refresh()
            Return oLabel
        End Function

        ''' <summary>Hides the label ShowMess returned.</summary>
        Public Sub NoShow(ByVal oLabel As Label)
            If oLabel IsNot Nothing Then oLabel.Visible = False
        End Sub
    End Module

End Namespace
