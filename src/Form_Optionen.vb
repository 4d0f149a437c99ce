' Options dialog: each checkbox handler writes its state into a shared setting as soon as it
' changes. The map width and height boxes are checked on every edit against the stored size times
' eight, turning green on a match and red otherwise. Saving divides the entered numbers by eight,
' stores them and reruns both checks.
Option Compare Text
Option Explicit On
Option Infer Off

Imports System.Drawing

Public Class Form_Optionen

    Private Sub bt_zurück_Click(sender As Object, e As EventArgs) Handles bt_zurück.Click
        ' Close ends ShowDialog; a form shown with ShowDialog is only hidden by it, not disposed,
        ' so this instance and its settings come back at the next opening.
        Me.Close()
        Form_Hauptfenster.Focus()
    End Sub

    Private Sub chk_delete_statics_CheckedChanged(sender As Object, e As EventArgs) Handles chk_delete_statics.CheckedChanged
        del_static_imp = chk_delete_statics.Checked
    End Sub

    Private Sub txt_map_breite_TextChanged(sender As Object, e As EventArgs) Handles txt_map_breite.TextChanged
        ' AndAlso keeps Int from running on non-numeric text; with a stored width of 768, typing
        ' 6144 turns the box green and 6150 turns it red.
        If IsNumeric(txt_map_breite.Text) AndAlso mod_variablen.map_breite * 8 = Int(txt_map_breite.Text) Then
            txt_map_breite.BackColor = Color.Green
        Else
            txt_map_breite.BackColor = Color.Red
        End If
    End Sub

    Private Sub txt_map_höhe_TextChanged(sender As Object, e As EventArgs) Handles txt_map_höhe.TextChanged
        If IsNumeric(txt_map_höhe.Text) AndAlso mod_variablen.map_hoehe * 8 = Int(txt_map_höhe.Text) Then
            txt_map_höhe.BackColor = Color.Green
        Else
            txt_map_höhe.BackColor = Color.Red
        End If
    End Sub

    Private Sub bt_speichern_Click(sender As Object, e As EventArgs) Handles bt_speichern.Click
        ' Entered 6144 stores 768. Text that is not a number is not stored, and its box stays red.
        If IsNumeric(txt_map_breite.Text) Then map_breite = Int(txt_map_breite.Text) / 8
        If IsNumeric(txt_map_höhe.Text) Then map_hoehe = Int(txt_map_höhe.Text) / 8
        ' Calling both check handlers directly recolours the boxes against the values just stored.
        txt_map_breite_TextChanged(sender, e)
        txt_map_höhe_TextChanged(sender, e)

    End Sub

    Private Sub cb_bergisch_CheckedChanged(sender As Object, e As EventArgs) Handles cb_bergisch.CheckedChanged
        auto_berghöhen = cb_bergisch.Checked
    End Sub


    Private Sub cb_ersatz_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ersatz.CheckedChanged
        auto_ersatz = cb_ersatz.Checked
    End Sub

    Private Sub cb_auto_übergänge_CheckedChanged(sender As Object, e As EventArgs) Handles cb_auto_übergänge.CheckedChanged
        auto_übergänge = cb_auto_übergänge.Checked
    End Sub

    ''' <summary>
    ''' Setting cb_staticStay.Checked raises its own handler, so static_stay follows karte_vereinen
    ''' here. Turning Merge off clears and locks it; turning Merge on checks and unlocks it.
    ''' </summary>
    Private Sub cb_Merge_CheckedChanged(sender As Object, e As EventArgs) Handles cb_Merge.CheckedChanged
        karte_vereinen = cb_Merge.Checked
        cb_staticStay.Enabled = cb_Merge.Checked
        cb_staticStay.Checked = cb_Merge.Checked
    End Sub

    Private Sub cb_staticStay_CheckedChanged(sender As Object, e As EventArgs) Handles cb_staticStay.CheckedChanged
        static_stay = cb_staticStay.Checked
    End Sub

    Private Sub cb_gebug_log_CheckedChanged(sender As Object, e As EventArgs) Handles cb_gebug_log.CheckedChanged
        var_log_debug = cb_gebug_log.Checked
    End Sub
End Class
