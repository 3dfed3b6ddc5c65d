''' <summary>
''' Keeps three numeric up/down controls in step; a change in N2 or N3 is copied into N1, whose
''' handler stores the value in casted.m_path.a(0).w, recomputes each template's draw box and
''' repaints the selected tab's first control.
''' </summary>
Public Class UC_numericupdown

    Private Sub N1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles N1.ValueChanged

        Dim d As Double
        d = sender.value


        N2.Value = sender.value
        N3.Value = sender.value


        casted.m_path.a(0).w = d


        If Not casted.m_template Is Nothing Then
            For i = 0 To casted.m_template.Count - 1
                calc_draw_box(i)
            Next
        End If

        frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Controls(0).Refresh()
    End Sub

    Private Sub N2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles N2.ValueChanged

        ' This assignment is what runs N1's path update; ValueChanged fires only on a real change,
        ' so the cross-assignments stop.
        N1.Value = sender.value
        N3.Value = sender.value
    End Sub

    Private Sub N3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles N3.ValueChanged

        N1.Value = sender.value
        N2.Value = sender.value
    End Sub
End Class
