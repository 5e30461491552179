' Hides and restores individual skill cells of a player grid row according to the skill weights of
' the row's planned position. recolor_displayfilter reads the planPos cell and looks up a
' positionskills record through get_displayfilter. Each skill whose weight is zero or below is
' painted white on white so its value vanishes, and each skill with a positive weight that was
' hidden gets its colours copied back from the row's Age cell. The white foreground doubles as the
' hidden marker, so the method can run again on the same row after the plan changes and undo
' earlier hiding. Nothing happens while chk_intelligentdisplay is unchecked.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' t is taken as Object, so Rows, Cells and name are resolved late at run time. The grid passed
    ''' in needs columns named planPos, Age, POS, VIS, FOO, CAR, TAC, BLO, CAT, PAS, KIC, PUN, SPE,
    ''' STR, AGI and PC%, plus INT unless the grid is named roster_tr. row is an index into t.Rows.
    ''' </summary>
    Private Sub recolor_displayfilter(t As Object, row As Integer)
        Try
            ' When the option is off the method returns without touching any cell, so cells hidden
            ' by an earlier call stay white until the option is on again and the row is
            ' recoloured.
            If chk_intelligentdisplay.Checked Then
                ' The lookup runs before the placeholder check below, so get_displayfilter also
                ' receives "---" values; its result is simply discarded in that case.
                Dim pp As positionskills = get_displayfilter(t.Rows(row).Cells("planPos").value)
                ' A row with no planned position keeps whatever colours it already has, hidden or
                ' not.
                If t.Rows(row).Cells("planPos").value = "---" Then Exit Sub
                ' This pattern repeats for every skill, and a weight above zero means the skill
                ' matters for the plan. The cell is restored only when its foreground is white,
                ' which marks it as hidden by an earlier call; a cell already showing another
                ' colour keeps it. For example, a call with tpos 0 hides POS, and a later call
                ' with tpos 2 sees the white foreground and copies Age's colours back.
                If pp.tpos > 0 Then
                    If CType(t.Rows(row).Cells("POS").Style.ForeColor, Color) = Color.White Then
                        ' The Age cell is never hidden by this method, so its style serves as the
                        ' row's normal colours to restore from.
                        t.Rows(row).Cells("POS").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("POS").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    ' White text on a white background makes the value invisible while the cell
                    ' and its contents stay in place.
                    t.Rows(row).Cells("POS").Style.ForeColor = Color.White
                    t.Rows(row).Cells("POS").Style.BackColor = Color.White
                End If

                If pp.tvis > 0 Then
                    If CType(t.Rows(row).Cells("VIS").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("VIS").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("VIS").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("VIS").Style.ForeColor = Color.White
                    t.Rows(row).Cells("VIS").Style.BackColor = Color.White
                End If


                ' The INT column is skipped for the grid named roster_tr, so that grid need not
                ' have an INT column; every other grid passed here must.
                If t.name.ToString <> "roster_tr" Then
                    If pp.tint > 0 Then
                        If CType(t.Rows(row).Cells("INT").Style.ForeColor, Color) = Color.White Then
                            t.Rows(row).Cells("INT").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                            t.Rows(row).Cells("INT").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                        End If
                    Else
                        t.Rows(row).Cells("INT").Style.ForeColor = Color.White
                        t.Rows(row).Cells("INT").Style.BackColor = Color.White
                    End If
                End If


                If pp.tfoo > 0 Then
                    If CType(t.Rows(row).Cells("FOO").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("FOO").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("FOO").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("FOO").Style.ForeColor = Color.White
                    t.Rows(row).Cells("FOO").Style.BackColor = Color.White
                End If

                If pp.tcar > 0 Then
                    If CType(t.Rows(row).Cells("CAR").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("CAR").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("CAR").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("CAR").Style.ForeColor = Color.White
                    t.Rows(row).Cells("CAR").Style.BackColor = Color.White
                End If
                If pp.ttac > 0 Then
                    If CType(t.Rows(row).Cells("TAC").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("TAC").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("TAC").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("TAC").Style.ForeColor = Color.White
                    t.Rows(row).Cells("TAC").Style.BackColor = Color.White
                End If
                If pp.tblo > 0 Then
                    If CType(t.Rows(row).Cells("BLO").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("BLO").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("BLO").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("BLO").Style.ForeColor = Color.White
                    t.Rows(row).Cells("BLO").Style.BackColor = Color.White
                End If

                If pp.tcat > 0 Then
                    If CType(t.Rows(row).Cells("CAT").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("CAT").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("CAT").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("CAT").Style.ForeColor = Color.White
                    t.Rows(row).Cells("CAT").Style.BackColor = Color.White
                End If

                ' Each cell's state follows only its own weight and the Age cell, so the order of
                ' these skill blocks does not change the result.
                If pp.tpas > 0 Then
                    If CType(t.Rows(row).Cells("PAS").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("PAS").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("PAS").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If

                Else
                    t.Rows(row).Cells("PAS").Style.ForeColor = Color.White
                    t.Rows(row).Cells("PAS").Style.BackColor = Color.White
                End If

                If pp.tkic > 0 Then
                    If CType(t.Rows(row).Cells("KIC").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("KIC").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("KIC").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If

                Else
                    t.Rows(row).Cells("KIC").Style.ForeColor = Color.White
                    t.Rows(row).Cells("KIC").Style.BackColor = Color.White
                End If

                If pp.tpun > 0 Then
                    If CType(t.Rows(row).Cells("PUN").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("PUN").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("PUN").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If
                Else
                    t.Rows(row).Cells("PUN").Style.ForeColor = Color.White
                    t.Rows(row).Cells("PUN").Style.BackColor = Color.White
                End If

                If pp.tspe > 0 Then
                    If CType(t.Rows(row).Cells("SPE").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("SPE").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("SPE").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If

                Else
                    t.Rows(row).Cells("SPE").Style.ForeColor = Color.White
                    t.Rows(row).Cells("SPE").Style.BackColor = Color.White
                End If
                If pp.tstr > 0 Then
                    If CType(t.Rows(row).Cells("STR").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("STR").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("STR").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If

                Else
                    t.Rows(row).Cells("STR").Style.ForeColor = Color.White
                    t.Rows(row).Cells("STR").Style.BackColor = Color.White
                End If

                If pp.tagi > 0 Then
                    If CType(t.Rows(row).Cells("AGI").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("AGI").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("AGI").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If

                Else
                    t.Rows(row).Cells("AGI").Style.ForeColor = Color.White
                    t.Rows(row).Cells("AGI").Style.BackColor = Color.White
                End If
                ' The PC% column is driven by the tsta weight rather than by a field named after
                ' the column.
                If pp.tsta > 0 Then
                    If CType(t.Rows(row).Cells("PC%").Style.ForeColor, Color) = Color.White Then
                        t.Rows(row).Cells("PC%").Style.ForeColor = t.Rows(row).Cells("Age").Style.ForeColor
                        t.Rows(row).Cells("PC%").Style.BackColor = t.Rows(row).Cells("Age").Style.BackColor
                    End If

                Else
                    t.Rows(row).Cells("PC%").Style.ForeColor = Color.White
                    t.Rows(row).Cells("PC%").Style.BackColor = Color.White
                End If



            End If
        Catch ex As Exception
            ' A failure such as a missing column name or a row index outside t.Rows is reported
            ' through status instead of being raised. Skill cells handled before the failure keep
            ' their new colours, so a row can be left partly recoloured.
            status("recolor_displayfilter failed with " + ex.Message)
        End Try

    End Sub
End Class
