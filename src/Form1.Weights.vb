Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes every weight of one grid row back to the weights table in one UPDATE, keyed by the
    ''' row's Position text. Status messages report success or failure, and exceptions are caught
    ''' here.
    ''' </summary>
    Private Sub storeweight(ByVal storerow As Integer)
        ' All cell reads sit inside this Try, so a grid column name that does not exist, such as a
        ' renamed "POS", throws from Cells(name) and reaches the Catch before any SQL is sent.
        Try
            ' The statement is built as one string from the cells' display text and sent in a
            ' single db.sendsql call, so every weight of the row is rewritten even when only one
            ' cell changed.
            Dim sql As String
            ' For a row whose Position cell holds Quarterback and the checkweights defaults, the
            ' finished text is update weights set spos=60,svis=90,sint=90,...,stc=1,sexp=1 where
            ' pos_desc='Quarterback'.
            sql = ""
            ' The where clause matches pos_desc, which checkweights fills with the long name such
            ' as Quarterback, while the short code QB goes to pos_desc_s, so the Position cell has
            ' to hold the long form for this UPDATE to reach a row made by checkweights.
            sql = sql & "update weights set "
            ' Values go in unquoted, so each weight cell must hold numeric text, e.g. "spos=40,".
            sql = sql & "spos=" & weight.Rows(storerow).Cells("POS").FormattedValue.ToString & ","
            ' Each table column is an s plus the grid column's three letters, matching the sPOS to
            ' sAGI names made in createDB apart from letter case; a grid column that is added or
            ' renamed needs the same change here.
            sql = sql & "svis=" & weight.Rows(storerow).Cells("VIS").FormattedValue.ToString & ","
            sql = sql & "sint=" & weight.Rows(storerow).Cells("INT").FormattedValue.ToString & ","
            sql = sql & "sfoo=" & weight.Rows(storerow).Cells("FOO").FormattedValue.ToString & ","
            sql = sql & "scar=" & weight.Rows(storerow).Cells("CAR").FormattedValue.ToString & ","
            sql = sql & "stac=" & weight.Rows(storerow).Cells("TAC").FormattedValue.ToString & ","
            sql = sql & "sblo=" & weight.Rows(storerow).Cells("BLO").FormattedValue.ToString & ","
            sql = sql & "spas=" & weight.Rows(storerow).Cells("PAS").FormattedValue.ToString & ","
            sql = sql & "scat=" & weight.Rows(storerow).Cells("CAT").FormattedValue.ToString & ","
            sql = sql & "skic=" & weight.Rows(storerow).Cells("KIC").FormattedValue.ToString & ","
            sql = sql & "spun=" & weight.Rows(storerow).Cells("PUN").FormattedValue.ToString & ","
            sql = sql & "sspe=" & weight.Rows(storerow).Cells("SPE").FormattedValue.ToString & ","
            sql = sql & "sstr=" & weight.Rows(storerow).Cells("STR").FormattedValue.ToString & ","
            ' sagi closes the fourteen skill weights whose grid and table names agree; the last
            ' three pairs, PC to ssta, TCh to stc and EXPh to sexp, do not follow that pattern.
            sql = sql & "sagi=" & weight.Rows(storerow).Cells("AGI").FormattedValue.ToString & ","
            ' Grid column PC feeds table column ssta.
            sql = sql & "ssta=" & weight.Rows(storerow).Cells("PC").FormattedValue.ToString & ","
            ' TCh and EXPh hold 0 or 1, copied from the checkbox columns 19 and 20 in
            ' weight_CellValueChanged.
            sql = sql & "stc=" & weight.Rows(storerow).Cells("TCh").FormattedValue.ToString & ","
            ' The trailing space keeps "where" apart from the last value.
            sql = sql & "sexp=" & weight.Rows(storerow).Cells("EXPh").FormattedValue.ToString & " "
            ' Single quotes are doubled so the position stays one string literal, e.g. a'b becomes
            ' 'a''b'.
            sql = sql & "where pos_desc='" & weight.Rows(storerow).Cells("Position").FormattedValue.ToString.Replace("'", "''") & "'"
            ' Only a return of 1 counts as stored. Any other result reports db.clear_error, and
            ' the changed flag is left alone.
            If db.sendsql(sql) = 1 Then

                ' Deleting first leaves changedweight with a single row holding 1, however many
                ' saves came before.
                db.sendsql("delete from changedweight")
                ' Neither the delete nor this insert has its result tested, so the status message
                ' below reflects the UPDATE alone.
                db.sendsql("insert into changedweight (changed) values(1)")
                ' Runs only after the flag row is written.
                tools.read_displayfilter()
                ' The Position text is read from the cell again for the message rather than taken
                ' from the built statement, so any quote shows here undoubled.
                status("stored weights for " & weight.Rows(storerow).Cells("Position").FormattedValue.ToString)
            Else
                ' db.clear_error is read only on this path; the flag row and the filter refresh
                ' are skipped, so changedweight keeps whatever row it held before.
                status("failed storing weights for " & weight.Rows(storerow).Cells("Position").FormattedValue.ToString & " with " & db.clear_error)
            End If
        Catch ex As Exception
            ' This line reads the Position cell once more, so it needs storerow to be a valid row
            ' too; errors are reported on the status line and never passed to the caller.
            status("failed storing weights for " & weight.Rows(storerow).Cells("Position").FormattedValue.ToString & " with " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Editing is allowed only in columns 2 to 16 and 18 to 20. Columns 0, 1, 17 and 21 onward are
    ''' cancelled before an editor opens.
    ''' </summary>
    Private Sub weight_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles weight.CellBeginEdit
        Dim cellnumb As Integer
        cellnumb = e.ColumnIndex

        ' Traced: index 1 fails the first test and is cancelled in the outer Else; 17 is above 1
        ' but neither below nor above 17, so it reaches the middle Else; 21 and higher pass the
        ' second test and fall to the innermost Else.
        If cellnumb > 1 Then
            ' The empty Then branch is how a column is let through: e.Cancel keeps its default
            ' False and the editor opens.
            If cellnumb < 17 Then
            ElseIf cellnumb > 17 Then
                ' Column 18 passes this test, but weight_CellValueChanged has no case for it, so a
                ' value entered there goes to its Case Else and is reset to 0 without being
                ' stored.
                If cellnumb < 21 Then
                Else
                    ' MsgBox shows the rejected column index and blocks until closed; only then is
                    ' the edit cancelled.
                    MsgBox(cellnumb)
                    ' With Cancel set no editor opens, so the user cannot type a value into that
                    ' cell.
                    e.Cancel = True
                End If
            Else
                MsgBox(cellnumb)
                e.Cancel = True
            End If
        Else
            ' Columns 0 and 1, and any lower index, end here.
            MsgBox(cellnumb)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Checks an edited cell and, if valid, saves its whole row. Weight columns 2 to 16 must be
    ''' whole numbers from 0 to 100, and columns 19 and 20 are flags.
    ''' </summary>
    Private Sub weight_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles weight.CellValueChanged
        ' Writes made while refreshstop is True fall through here without any save.
        If refreshstop = False Then
            ' storeweight catches its own exceptions, so this Catch sees only those thrown by the
            ' checks, conversions and cell writes in the cases below.
            Try
                Dim rownumb As Integer
                Dim cellnumb As Integer
                ' Row and column come from the event, so the handler acts on whichever cell
                ' changed, whether by the user or by code run while refreshstop is False.
                rownumb = e.RowIndex
                cellnumb = e.ColumnIndex
                ' Cases go by column index, not by name, so adding or removing a grid column
                ' before index 20 changes which case an edit reaches.
                Select Case cellnumb
                    ' Traced for column 2: 55 is numeric and in range, so the row is stored; 150
                    ' is numeric but above 100, so the cell is reset to 0; abc fails IsNumeric and
                    ' takes the outer Else. Because CInt rounds halves to even, 100.5 passes as
                    ' 100 while 101.5 fails as 102.
                    Case 2
                        ' An empty cell gives "", which is not numeric, so it is reset to 0.
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            ' CInt rounds before the test, so "100.4" passes as 100. A numeric
                            ' text beyond the Integer range, e.g. "3000000000", throws and ends in
                            ' the status line from the Catch.
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                ' refreshstop is False here, so this write raises the handler
                                ' again. 0 passes the check and the row is stored with 0 before
                                ' the message below shows.
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                ' storeweight sends the cell text as it stands, not the rounded
                                ' CInt result, so 100.4 reaches the UPDATE as 100.4.
                                storeweight(rownumb)
                            End If
                        Else
                            ' As in the range branch, this write re-enters the handler and the
                            ' resulting 0 is stored for the row before the message shows.
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    ' Cases 3 to 16 repeat Case 2 line for line, so a change to the range, the
                    ' reset value or the message has to be made in all fifteen cases.
                    Case 3
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 4
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 5
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 6
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 7
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 8
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 9
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 10
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 11
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 12
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 13
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 14
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 15
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    Case 16
                        If IsNumeric(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            If (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) < 0) Or (CInt(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) > 100) Then
                                weight.Rows(rownumb).Cells(cellnumb).Value = 0
                                MsgBox("please use values from 0 up to 100")
                            Else
                                storeweight(rownumb)
                            End If
                        Else
                            weight.Rows(rownumb).Cells(cellnumb).Value = 0
                            MsgBox("please use values from 0 up to 100")
                        End If
                    ' The checkbox's True or False is copied into TCh as 1 or 0 before saving,
                    ' since storeweight reads TCh, not this column.
                    Case 19
                        ' Stops the write to TCh from re-entering this handler and saving twice.
                        refreshstop = True
                        ' A checkbox cell's formatted text is True or False, which CBool parses;
                        ' the flag goes into TCh as a number, whose text storeweight puts straight
                        ' into the SQL.
                        If CBool(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            weight.Rows(rownumb).Cells("TCh").Value = 1
                        Else
                            weight.Rows(rownumb).Cells("TCh").Value = 0
                        End If
                        ' Runs after TCh is set, so the UPDATE carries the new flag.
                        storeweight(rownumb)
                        ' Cleared only after storeweight returns, so the TCh write cannot start a
                        ' second save, and the next edit is checked and saved as usual.
                        refreshstop = False
                    ' Same as column 19, with EXPh as the target.
                    Case 20
                        refreshstop = True
                        If CBool(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString) Then
                            weight.Rows(rownumb).Cells("EXPh").Value = 1
                        Else
                            weight.Rows(rownumb).Cells("EXPh").Value = 0
                        End If
                        ' Saves the row with the new EXPh flag together with the current text of
                        ' every other weight cell.
                        storeweight(rownumb)
                        refreshstop = False
                    ' Edits outside columns 2 to 16, 19 and 20 are reset to 0 and not saved.
                    Case Else
                        ' The rejected text is shown first, then the cell is set to 0 and the
                        ' range message follows; these columns are never saved by this handler.
                        MsgBox(weight.Rows(rownumb).Cells(cellnumb).FormattedValue.ToString)
                        ' With refreshstop False this write raises the handler again for the same
                        ' cell, which lands in Case Else once more.
                        weight.Rows(rownumb).Cells(cellnumb).Value = 0
                        MsgBox("please use values from 0 up to 100")
                End Select


            Catch ex As Exception
                ' Shows the full exception text, including the overflow from CInt.
                status("end weight edit: " & ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fires for every width change, so each resize of a column calls storegridwidth once.
    ''' </summary>
    Private Sub weight_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles weight.ColumnWidthChanged

        ' The grid itself is passed rather than e.Column, so storegridwidth gets the whole grid
        ' each time one column's width changes.
        storegridwidth(weight)
    End Sub

    ''' <summary>
    ''' Handling this event replaces the grid's own error dialog when a typed cell rejects the
    ''' entered text.
    ''' </summary>
    Private Sub weight_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles weight.DataError
        ' The same message appears whatever e.Exception holds, and no property of e is changed
        ' here.
        MsgBox("only numbers please, from 0 up to 100")
    End Sub

End Class
