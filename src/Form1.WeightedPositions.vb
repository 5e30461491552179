' Builds the weighted-positions grid: for each player in the most recent roster, it scores each of
' twenty positions by combining the player's skills with that position's weights, then shows the
' scores in the wpos DataGridView. loadweightedpositions first reads the weights table into an
' array. It then picks reference maxima according to the display mode chosen with the radio
' buttons and finds the latest store date. Next it streams the roster rows, handing each position
' to weightcalc.checkposarray and weightcalc.calcposition. The results go into an in-memory
' DataTable bound to wpos, after which two combo columns are inserted, widths are restored or
' defaulted, the leading columns are frozen and makecolor_wpos is called. All readers run one
' after another on db.dbconnection, each closed before the next command is executed.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds wpos from scratch on every call. status() reports progress and failures. Any
    ''' exception inside the outer Try is caught and reported as "loadweightedpositions failed with
    ''' ...", and because the grid is only made visible at the very end, it then stays hidden.
    ''' </summary>
    Private Sub loadweightedpositions()
        ' Declared outside the Try so the Catch block can close whichever reader was open when an
        ' error struck.
        Dim weightfromDB As OleDbDataReader = Nothing
        Dim highestfromDB As OleDbDataReader = Nothing
        Dim rosterreader As OleDbDataReader = Nothing
        Try
            bp("weighted positions")
            ' Hidden for the whole rebuild and shown again only after a complete load, so an early
            ' exit or an error leaves it hidden.
            wpos.Visible = False
            ' Clears any freeze left from a previous load so that the Frozen settings applied at
            ' the end start from an unfrozen grid; any error here is ignored.
            Try
                Dim intcol As Integer = 0
                For intcol = 0 To wpos.Columns.Count - 1
                    wpos.Columns(intcol).Frozen = False
                Next
            Catch ex As Exception
            End Try
            ' Absolute is the default when none of the three radio buttons is checked. The chosen
            ' mode decides below which reference maxima are used and is passed to every
            ' calcposition call.
            Dim dmode As tools.displaymode = tools.displaymode.absolute
            If radio_percentage_roster.Checked = True Then
                dmode = tools.displaymode.percentage_in_roster
            ElseIf radio_percentage_absolute.Checked = True Then
                dmode = tools.displaymode.percentage_absolute
            ElseIf radio_asstars.Checked = True Then
                dmode = tools.displaymode.stars
            End If


            'load weights first
            'load all weights from DB
            Dim weights(19) As positionskills
            ' weights has slots 0 to 19, filled in pos_desc order, one per row of the weights
            ' table. The table must hold at most 20 rows, since a 21st would index past the array
            ' and end the load in the outer Catch. Slots beyond the row count stay Nothing.
            weightfromDB = New OleDbCommand("select * from weights order by pos_desc", db.dbconnection) With {
                .CommandTimeout = 20
            }.ExecuteReader(Data.CommandBehavior.Default)
            Dim intcounter As Integer = 0

            If weightfromDB.HasRows Then
                While weightfromDB.Read


                    ' Each row becomes one positionskills holding the per-skill weights of one
                    ' position, its long and short names, and its experience weight.
                    weights(intcounter) = New positionskills

                    ' A NULL in any of these columns becomes an empty string through ToString, and
                    ' CInt of an empty string throws, which ends the load in the outer Catch.
                    weights(intcounter).tpos = CInt(weightfromDB("sPOS").ToString)
                    weights(intcounter).tvis = CInt(weightfromDB("svis").ToString)
                    weights(intcounter).tint = CInt(weightfromDB("sint").ToString)
                    weights(intcounter).tfoo = CInt(weightfromDB("sfoo").ToString)
                    weights(intcounter).tcar = CInt(weightfromDB("scar").ToString)
                    weights(intcounter).ttac = CInt(weightfromDB("stac").ToString)
                    weights(intcounter).tblo = CInt(weightfromDB("sblo").ToString)
                    weights(intcounter).tpas = CInt(weightfromDB("spas").ToString)
                    weights(intcounter).tcat = CInt(weightfromDB("scat").ToString)
                    weights(intcounter).tkic = CInt(weightfromDB("skic").ToString)
                    weights(intcounter).tpun = CInt(weightfromDB("spun").ToString)
                    weights(intcounter).tspe = CInt(weightfromDB("sspe").ToString)
                    weights(intcounter).tstr = CInt(weightfromDB("sstr").ToString)
                    weights(intcounter).tagi = CInt(weightfromDB("sagi").ToString)
                    weights(intcounter).tsta = CInt(weightfromDB("ssta").ToString)
                    ' The TC weight is doubled right after reading, e.g. a stored stc of 3 becomes
                    ' 6, so calcposition receives the doubled value. In roster mode the TC
                    ' reference maximum is doubled the same way.
                    weights(intcounter).ttc = CInt(weightfromDB("stc").ToString)

                    'tc counts double
                    weights(intcounter).ttc = weights(intcounter).ttc * 2


                    weights(intcounter).skillname = weightfromDB("pos_desc").ToString
                    weights(intcounter).skillshort = weightfromDB("pos_desc_s").ToString

                    weights(intcounter).texp = CInt(weightfromDB("sexp").ToString)

                    ' intcounter ends as the number of weight rows loaded; it is not read after
                    ' the loop.
                    intcounter += 1
                End While
            End If
            ' Closed before the next command runs on the same connection, and cleared so the Catch
            ' block does not close it a second time.
            weightfromDB.Close()
            weightfromDB = Nothing
            ' hishighests holds one reference value per skill against which calcposition weighs a
            ' player's values; which numbers it holds depends on dmode.
            Dim hishighests As New positionskills


            ' In roster mode the reference is the best value of each skill in the roster table.
            ' The query has no WHERE clause, so the maxima cover every stored roster date, not
            ' only the latest roster loaded further down.
            If dmode = tools.displaymode.percentage_in_roster Then

                highestfromDB = New OleDbCommand("select " & _
                                                                       "max(sk_POS) as mPos, " & _
                                                                       "max(sk_Vis) as mVis, " & _
                                                                       "max(sk_Int) as mInt, " & _
                                                                       "max(sk_Foo) as mFoo, " & _
                                                                       "max(sk_Car) as mCar, " & _
                                                                       "max(sk_Tac) as mTac, " & _
                                                                       "max(sk_Blo) as mBlo, " & _
                                                                       "max(sk_Pas) as mPas, " & _
                                                                       "max(sk_Cat) as mCat, " & _
                                                                       "max(sk_Kic) as mKic, " & _
                                                                       "max(sk_Pun) as mPun, " & _
                                                                       "max(sk_Spe) as mSpe, " & _
                                                                       "max(sk_Str) as mStr, " & _
                                                                       "max(sk_Agi) as mAgi, " & _
                                                                       "max(sk_Sta) as mSta, " & _
                                                                       "max(sk_Exp) as mExp, " & _
                                                                       "max(sk_Tc) as mTc " & _
                                                                       " from roster", db.dbconnection) With {
                .CommandTimeout = 20
            }.ExecuteReader(Data.CommandBehavior.Default)

                ' An aggregate query without GROUP BY returns exactly one row, so this loop runs
                ' once. On an empty roster table every MAX is NULL and the CInt conversions throw
                ' into the outer Catch.
                If highestfromDB.HasRows Then
                    While highestfromDB.Read

                        ' Names such as mPOS and mvis differ in case from the aliases mPos and
                        ' mVis; the reader's name lookup falls back to a case-insensitive match,
                        ' so they still resolve.
                        hishighests.tpos = CInt(highestfromDB("mPOS").ToString)
                        hishighests.tvis = CInt(highestfromDB("mvis").ToString)
                        hishighests.tint = CInt(highestfromDB("mint").ToString)
                        hishighests.tfoo = CInt(highestfromDB("mfoo").ToString)
                        hishighests.tcar = CInt(highestfromDB("mcar").ToString)
                        hishighests.ttac = CInt(highestfromDB("mtac").ToString)
                        hishighests.tblo = CInt(highestfromDB("mblo").ToString)
                        hishighests.tpas = CInt(highestfromDB("mpas").ToString)
                        hishighests.tcat = CInt(highestfromDB("mcat").ToString)
                        hishighests.tkic = CInt(highestfromDB("mkic").ToString)
                        hishighests.tpun = CInt(highestfromDB("mpun").ToString)
                        hishighests.tspe = CInt(highestfromDB("mspe").ToString)
                        hishighests.tstr = CInt(highestfromDB("mstr").ToString)
                        hishighests.tagi = CInt(highestfromDB("magi").ToString)
                        hishighests.tsta = CInt(highestfromDB("msta").ToString)
                        ' Doubled like the TC weight, e.g. a roster-wide maximum sk_Tc of 15 is
                        ' stored as 30.
                        hishighests.ttc = CInt(highestfromDB("mtc").ToString)


                        'tc counts double
                        hishighests.ttc = hishighests.ttc * 2

                        hishighests.texp = CInt(highestfromDB("mexp").ToString)
                    End While
                End If
                highestfromDB.Close()
                highestfromDB = Nothing


            ElseIf dmode = tools.displaymode.percentage_absolute Or dmode = tools.displaymode.stars Then
                ' The percentage-absolute and stars modes use fixed references instead of roster
                ' data: 50 for every skill and for experience, and 20 for TC, which is not doubled
                ' here. In absolute mode neither branch runs and hishighests stays as newly
                ' constructed.
                hishighests.tpos = 50
                hishighests.tvis = 50
                hishighests.tint = 50
                hishighests.tfoo = 50
                hishighests.tcar = 50
                hishighests.ttac = 50
                hishighests.tblo = 50
                hishighests.tpas = 50
                hishighests.tcat = 50
                hishighests.tkic = 50
                hishighests.tpun = 50
                hishighests.tspe = 50
                hishighests.tstr = 50
                hishighests.tagi = 50
                hishighests.tsta = 50
                hishighests.ttc = 20
                hishighests.texp = 50
            End If

            'get latest roster
            Dim lastroster As String = ""
            ' TOP 1 with a descending sort yields only the newest store_date, so the loop below
            ' assigns lastroster at most once and leaves it empty when rosterrefresh has no rows.
            Dim latestrosterfromdb As OleDbDataReader = New OleDbCommand("select top 1 store_date from rosterrefresh order by store_date desc", db.dbconnection) With {
                .CommandTimeout = 20
            }.ExecuteReader(Data.CommandBehavior.Default)
            If latestrosterfromdb.HasRows Then
                While latestrosterfromdb.Read
                    lastroster = latestrosterfromdb("store_date").ToString
                End While
            End If
            latestrosterfromdb.Close()
            latestrosterfromdb = Nothing

            ' With no stored roster there is nothing to score. The message is shown and bp is
            ' reset here, because Exit Sub skips the bp call after the Try; the grid stays hidden.
            If lastroster.Length = 0 Then
                Call status("no roster to show, please download roster first")
                bp("")
                Exit Sub
            End If
            ' The date text read from rosterrefresh is converted by tools.storedate_todb before it
            ' is bound as the storedate parameter of the roster query.
            lastroster = tools.storedate_todb(lastroster)

            ' dt is filled in memory and bound to wpos; the DataSet only contains it and is not
            ' used further.
            Dim dset As DataSet = New DataSet("newDataSet")
            Dim dt As DataTable = New DataTable("KOSTEN")

            ' ID is Int32 and the twenty position columns are Decimal, so the strings assigned to
            ' them below are converted on assignment. Name, natPos, planPosh and planModeh get the
            ' default String type.
            Dim idColumn As DataColumn = New DataColumn("ID", GetType(Int32))
            Dim nameColumn As DataColumn = New DataColumn("Name")
            Dim natposColumn As DataColumn = New DataColumn("natPos")
            ' planPosh and planModeh carry the stored plan values read with each player. They are
            ' hidden at the end, and the visible planPos and planMode combo columns are added to
            ' the grid separately.
            Dim planposhColumn As DataColumn = New DataColumn("planPosh")
            Dim planmodehColumn As DataColumn = New DataColumn("planModeh")
            Dim qbColumn As DataColumn = New DataColumn("QB", GetType(System.Decimal))
            Dim rbColumn As DataColumn = New DataColumn("RB", GetType(System.Decimal))
            Dim fbColumn As DataColumn = New DataColumn("FB", GetType(System.Decimal))
            Dim wrColumn As DataColumn = New DataColumn("WR", GetType(System.Decimal))
            Dim teColumn As DataColumn = New DataColumn("TE", GetType(System.Decimal))
            Dim otColumn As DataColumn = New DataColumn("OT", GetType(System.Decimal))
            Dim ogColumn As DataColumn = New DataColumn("OG", GetType(System.Decimal))
            Dim ocColumn As DataColumn = New DataColumn("OC", GetType(System.Decimal))
            Dim ntColumn As DataColumn = New DataColumn("NT", GetType(System.Decimal))
            Dim dtColumn As DataColumn = New DataColumn("DT", GetType(System.Decimal))
            Dim deColumn As DataColumn = New DataColumn("DE", GetType(System.Decimal))
            Dim mlbColumn As DataColumn = New DataColumn("MLB", GetType(System.Decimal))
            Dim olbColumn As DataColumn = New DataColumn("OLB", GetType(System.Decimal))
            Dim cbColumn As DataColumn = New DataColumn("CB", GetType(System.Decimal))
            Dim ssColumn As DataColumn = New DataColumn("SS", GetType(System.Decimal))
            Dim fsColumn As DataColumn = New DataColumn("FS", GetType(System.Decimal))
            Dim kColumn As DataColumn = New DataColumn("K", GetType(System.Decimal))
            Dim pColumn As DataColumn = New DataColumn("P", GetType(System.Decimal))
            Dim gColumn As DataColumn = New DataColumn("G", GetType(System.Decimal))
            Dim krColumn As DataColumn = New DataColumn("KR", GetType(System.Decimal))

            ' This order fixes the grid layout: the combo columns are later inserted relative to
            ' natPos and QB, and saved widths are applied by column index.
            dt.Columns.AddRange(New DataColumn() {idColumn, nameColumn, natposColumn, planposhColumn, planmodehColumn, qbColumn, rbColumn, fbColumn, wrColumn, teColumn, otColumn, ogColumn, ocColumn, ntColumn, dtColumn, deColumn, mlbColumn, olbColumn, cbColumn, ssColumn, fsColumn, kColumn, pColumn, gColumn, krColumn})
            Dim nr As DataRow

            dset.Tables.Add(dt)

            'add name, posassigned. now loop thru positions and write calculated skill for position (is any exists in weights table)
            'then show as grid

            wpos.Visible = False
            ' The left join keeps players who have no plannedPos row; their plan values come back
            ' as NULL and ToString turns them into empty strings. b.planPos is read under the
            ' alias planPosb. Rows are ordered by natPos, then name.
            Dim poscmd As OleDbCommand = New OleDbCommand("select *,b.planPos as planPosb from roster as a left join plannedPos as b on a.giid=b.pp_giid  where storedate=? order by natPos, name", db.dbconnection) With {
                .CommandTimeout = 20
            }
            ' OleDb binds ? placeholders by position, not by name, so this single parameter fills
            ' the only placeholder, the storedate filter.
            poscmd.Parameters.AddWithValue("?", lastroster)
            rosterreader = poscmd.ExecuteReader(Data.CommandBehavior.Default)
            If rosterreader.HasRows Then
                While rosterreader.Read

                    'calc positions
                    Dim vpos As Integer
                    Dim vvis As Integer
                    Dim vint As Integer
                    Dim vfoo As Integer
                    Dim vcar As Integer
                    Dim vtac As Integer
                    Dim vblo As Integer
                    Dim vpas As Integer
                    Dim vcat As Integer
                    Dim vkic As Integer
                    Dim vpun As Integer
                    Dim vspe As Integer
                    Dim vstr As Integer
                    Dim vagi As Integer
                    Dim vsta As Integer
                    Dim vtc As Integer
                    Dim vexp As Integer

                    ' The player's natpos is passed to every calcposition call below as
                    ' printskillpos.
                    Dim printskillpos As String = ""

                    nr = dt.NewRow
                    ' Each roster row yields one grid row: the identifying fields are copied as
                    ' text, and the seventeen skill values are converted to Integer below.
                    nr("ID") = rosterreader("giid").ToString
                    nr("Name") = rosterreader("name").ToString

                    nr("natPos") = rosterreader("natpos").ToString
                    printskillpos = rosterreader("natpos").ToString
                    nr("planPosh") = rosterreader("planPosb").ToString
                    nr("planModeh") = rosterreader("planMode").ToString

                    ' Same conversion rule as for the weights: a NULL skill throws and aborts the
                    ' whole load, including rows already built. The player's TC is passed as
                    ' stored, unlike the doubled TC weight and maximum.
                    vpos = CInt(rosterreader("sk_POS").ToString)
                    vvis = CInt(rosterreader("sk_VIS").ToString)
                    vint = CInt(rosterreader("sk_INT").ToString)
                    vfoo = CInt(rosterreader("sk_FOO").ToString)
                    vcar = CInt(rosterreader("sk_CAR").ToString)
                    vtac = CInt(rosterreader("sk_TAC").ToString)
                    vblo = CInt(rosterreader("sk_BLO").ToString)
                    vpas = CInt(rosterreader("sk_PAS").ToString)
                    vcat = CInt(rosterreader("sk_CAT").ToString)
                    vkic = CInt(rosterreader("sk_KIC").ToString)
                    vpun = CInt(rosterreader("sk_PUN").ToString)
                    vspe = CInt(rosterreader("sk_SPE").ToString)
                    vstr = CInt(rosterreader("sk_STR").ToString)
                    vagi = CInt(rosterreader("sk_AGI").ToString)
                    vsta = CInt(rosterreader("sk_STA").ToString)
                    vtc = CInt(rosterreader("sk_TC").ToString)
                    vexp = CInt(rosterreader("sk_EXP").ToString)

                    ' posimweightarray receives the index of the weight entry for each position
                    ' code, or a negative value when there is none; sprintout and printme only
                    ' feed the optional status output.
                    Dim posimweightarray As Integer = 0
                    Dim sprintout As String = ""
                    ' printme stays False throughout this method, so none of the per-position
                    ' status messages below are shown.
                    Dim printme As Boolean = False

                    'load position array for QB
                    posimweightarray = weightcalc.checkposarray(weights, "QB")
                    ' Each of the twenty blocks follows this pattern: look up the position's
                    ' weight entry, and if one exists, score the player with it against
                    ' hishighests in the chosen mode; otherwise the cell gets 0. The descriptive
                    ' name passed is shared by related positions.
                    If posimweightarray >= 0 Then
                        nr("QB") = weightcalc.calcposition(sprintout, "Quarterback", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for QB:" & sprintout)
                    Else
                        nr("QB") = "0"
                    End If

                    'load position for RB
                    posimweightarray = weightcalc.checkposarray(weights, "RB")
                    If posimweightarray >= 0 Then
                        nr("RB") = weightcalc.calcposition(sprintout, "Runningback", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for RB:" & sprintout)
                    Else
                        nr("RB") = "0"
                    End If

                    'load position for fb
                    posimweightarray = weightcalc.checkposarray(weights, "FB")
                    If posimweightarray >= 0 Then
                        nr("FB") = weightcalc.calcposition(sprintout, "Fullback", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for RB:" & sprintout)
                    Else
                        nr("FB") = "0"
                    End If

                    'load position for wr
                    posimweightarray = weightcalc.checkposarray(weights, "WR")
                    If posimweightarray >= 0 Then
                        nr("WR") = weightcalc.calcposition(sprintout, "Wide Receiver", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for WR:" & sprintout)
                    Else
                        nr("WR") = "0"
                    End If

                    'load position for te
                    posimweightarray = weightcalc.checkposarray(weights, "TE")
                    If posimweightarray >= 0 Then
                        nr("TE") = weightcalc.calcposition(sprintout, "Tight End", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for TE:" & sprintout)
                    Else
                        nr("TE") = "0"
                    End If

                    'load position for ot
                    posimweightarray = weightcalc.checkposarray(weights, "OT")
                    If posimweightarray >= 0 Then
                        ' OT, OG and OC each use their own weight entry even though all three pass
                        ' the same description.
                        nr("OT") = weightcalc.calcposition(sprintout, "Offensive Lineman", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for OL:" & sprintout)
                    Else
                        nr("OT") = "0"
                    End If

                    'load position for og
                    posimweightarray = weightcalc.checkposarray(weights, "OG")
                    If posimweightarray >= 0 Then
                        nr("OG") = weightcalc.calcposition(sprintout, "Offensive Lineman", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for OL:" & sprintout)
                    Else
                        nr("OG") = "0"
                    End If

                    'load position for oc
                    posimweightarray = weightcalc.checkposarray(weights, "OC")
                    If posimweightarray >= 0 Then
                        nr("OC") = weightcalc.calcposition(sprintout, "Offensive Lineman", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for OL:" & sprintout)
                    Else
                        nr("OC") = "0"
                    End If

                    'load position for nt
                    posimweightarray = weightcalc.checkposarray(weights, "NT")
                    If posimweightarray >= 0 Then
                        ' NT, DT and DE likewise share the description but are scored with
                        ' separate weight entries.
                        nr("NT") = weightcalc.calcposition(sprintout, "Defensive Lineman", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for DL:" & sprintout)
                    Else
                        nr("NT") = "0"
                    End If


                    'load position for dt
                    posimweightarray = weightcalc.checkposarray(weights, "DT")
                    If posimweightarray >= 0 Then
                        nr("DT") = weightcalc.calcposition(sprintout, "Defensive Lineman", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for DL:" & sprintout)
                    Else
                        nr("DT") = "0"
                    End If

                    'load position for de
                    posimweightarray = weightcalc.checkposarray(weights, "DE")
                    If posimweightarray >= 0 Then
                        nr("DE") = weightcalc.calcposition(sprintout, "Defensive Lineman", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for DL:" & sprintout)
                    Else
                        nr("DE") = "0"
                    End If

                    'load position for mlb
                    posimweightarray = weightcalc.checkposarray(weights, "MLB")
                    If posimweightarray >= 0 Then
                        nr("MLB") = weightcalc.calcposition(sprintout, "Linebacker", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for LB:" & sprintout)
                    Else
                        nr("MLB") = "0"
                    End If

                    'load position for olb
                    posimweightarray = weightcalc.checkposarray(weights, "OLB")
                    If posimweightarray >= 0 Then
                        nr("OLB") = weightcalc.calcposition(sprintout, "Linebacker", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for LB:" & sprintout)
                    Else
                        nr("OLB") = "0"
                    End If

                    'load position for cb
                    posimweightarray = weightcalc.checkposarray(weights, "CB")
                    If posimweightarray >= 0 Then
                        nr("CB") = weightcalc.calcposition(sprintout, "Cornerback", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for CB:" & sprintout)
                    Else
                        nr("CB") = "0"
                    End If


                    'load position for ss
                    posimweightarray = weightcalc.checkposarray(weights, "SS")
                    If posimweightarray >= 0 Then
                        nr("SS") = weightcalc.calcposition(sprintout, "Safety", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for SF:" & sprintout)
                    Else
                        nr("SS") = "0"
                    End If

                    'load position for fs
                    posimweightarray = weightcalc.checkposarray(weights, "FS")
                    If posimweightarray >= 0 Then
                        nr("FS") = weightcalc.calcposition(sprintout, "Safety", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for SF:" & sprintout)
                    Else
                        nr("FS") = "0"
                    End If

                    'load position for k
                    posimweightarray = weightcalc.checkposarray(weights, "K")
                    If posimweightarray >= 0 Then
                        nr("K") = weightcalc.calcposition(sprintout, "Kicker", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for K:" & sprintout)
                    Else
                        nr("K") = "0"
                    End If

                    'load position for p
                    posimweightarray = weightcalc.checkposarray(weights, "P")
                    If posimweightarray >= 0 Then
                        nr("P") = weightcalc.calcposition(sprintout, "Punter", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for K:" & sprintout)
                    Else
                        nr("P") = "0"
                    End If

                    'load position for G
                    posimweightarray = weightcalc.checkposarray(weights, "G")
                    If posimweightarray >= 0 Then
                        nr("G") = weightcalc.calcposition(sprintout, "Gunner", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for G:" & sprintout)
                    Else
                        nr("G") = "0"
                    End If


                    'load position for KR
                    posimweightarray = weightcalc.checkposarray(weights, "KR")
                    If posimweightarray >= 0 Then
                        ' KR is the last position column; after it the row is complete.
                        nr("KR") = weightcalc.calcposition(sprintout, "Kick Returner", printskillpos, hishighests, weights(posimweightarray), vpos, vvis, vint, vfoo, vcar, vtac, vblo, vpas, vcat, vkic, vpun, vspe, vstr, vagi, vsta, vtc, dmode, vexp).ToString
                        If printme Then status("calculated skill for KR:" & sprintout)
                    Else
                        nr("KR") = "0"
                    End If


                    ' Lets the form process pending window messages between players while a long
                    ' roster is read.
                    Application.DoEvents()
                    ' The row is added only after all twenty positions are scored, so a failure
                    ' mid-row adds no partial row before the load ends.
                    dt.Rows.Add(nr)
                End While
            End If

            ' Cleared so the Catch block does not close it again.
            rosterreader.Close()
            rosterreader = Nothing

            Dim colwidth As Integer = 30
            ' grid_storeresize is held False while the grid is rebuilt and widths are set in code.
            ' It is set back True only after a successful load; after an error it stays False.
            grid_storeresize = False

            ' Binding gives wpos one generated column per column of dt, in the same order.
            wpos.DataSource = dt
            wpos.DataBindings.Clear()

            ' planPos has no DataPropertyName, so it is not bound to dt; it lists the position
            ' names a player can be planned for, with --- first.
            Dim planposcel As New DataGridViewComboBoxColumn
            planposcel.HeaderText = ("planPos")
            planposcel.Name = "planPos"
            planposcel.Items.Add("---")
            planposcel.Items.Add("Quarterback")
            planposcel.Items.Add("Runningback")
            planposcel.Items.Add("Fullback")
            planposcel.Items.Add("Tight End")
            planposcel.Items.Add("Wide Receiver")
            planposcel.Items.Add("Off. Center")
            planposcel.Items.Add("Off. Guard")
            planposcel.Items.Add("Off. Tackle")
            planposcel.Items.Add("Nose Tackle")
            planposcel.Items.Add("Def. Tackle")
            planposcel.Items.Add("Def. End")
            planposcel.Items.Add("Cornerback")
            planposcel.Items.Add("Mid. Linebacker")
            planposcel.Items.Add("Out. Linebacker")
            planposcel.Items.Add("Strong Safety")
            planposcel.Items.Add("Free Safety")
            planposcel.Items.Add("Kicker")
            planposcel.Items.Add("Punter")
            planposcel.Items.Add("Gunner")
            planposcel.Items.Add("Kick Returner")


            planposcel.Resizable = DataGridViewTriState.[True]
            ' Columns("planPos") returns Nothing when no such column exists, so on the first load
            ' reading .Index throws and the empty Catch absorbs it. On later loads, the combo
            ' column from the previous call is removed before a new one is inserted.
            Try
                If wpos.Columns("planPos").Index > -1 Then
                    wpos.Columns.Remove("planPos")
                End If
            Catch ex As Exception
            End Try
            ' Inserted right after natPos, so it lands at index 3, ahead of the hidden planPosh
            ' and planModeh.
            wpos.Columns.Insert(wpos.Columns("natPos").Index + 1, planposcel)

            Dim planmodecel As New DataGridViewComboBoxColumn()
            planmodecel.HeaderText = ("planMode")
            planmodecel.Name = "planMode"
            planmodecel.Items.Add("---")
            planmodecel.Items.Add("Starter")
            planmodecel.Items.Add("Backup")
            planmodecel.Items.Add("Sell him")
            planmodecel.Items.Add("Fire him")
            planmodecel.Items.Add("Project")
            planmodecel.Items.Add("only League/Cup")
            planmodecel.Items.Add("only Friendly")

            planmodecel.Resizable = DataGridViewTriState.[True]
            Try
                If wpos.Columns("planMode").Index > -1 Then
                    wpos.Columns.Remove("planMode")
                End If
            Catch ex As Exception
            End Try
            ' Inserted at QB's index, pushing QB right. The order becomes ID, Name, natPos,
            ' planPos, planPosh, planModeh, planMode, QB ... KR, 27 columns in all.
            wpos.Columns.Insert(wpos.Columns("QB").Index, planmodecel)

            ' readgridwidth returns the widths saved for wpos by column index. More than one entry
            ' is taken as a saved layout; otherwise the defaults below apply.
            Dim gridwidth As Integer() = readgridwidth("wpos")
            If gridwidth.Length > 1 Then
                'restore column width
                Try
                    Dim v As Integer = 0
                    For v = 0 To wpos.ColumnCount - 1
                        ' Each column is set in its own Try, so a short array only skips the
                        ' columns it lacks. With 20 saved widths for 27 columns, columns 20 to 26
                        ' each throw and report through status, while the first 20 keep their
                        ' widths.
                        Try
                            wpos.Columns(v).Width = gridwidth(v)
                        Catch ex As Exception
                            Call status("wpos inner catch" & ex.Message)
                        End Try
                    Next
                Catch ex As Exception
                    Call status("wpos outer catch" & ex.Message)
                End Try
            Else

                ' Default layout: ID at its minimum width, Name 120, natPos 100 and each position
                ' column colwidth (30) pixels; the combo and hidden columns keep their default
                ' widths.
                wpos.Columns("ID").Width = wpos.Columns("ID").MinimumWidth
                wpos.Columns("Name").Width = 120
                wpos.Columns("natPos").Width = 100

                wpos.Columns("QB").Width = colwidth
                wpos.Columns("RB").Width = colwidth
                wpos.Columns("FB").Width = colwidth
                wpos.Columns("WR").Width = colwidth
                wpos.Columns("TE").Width = colwidth
                wpos.Columns("OT").Width = colwidth
                wpos.Columns("OG").Width = colwidth
                wpos.Columns("OC").Width = colwidth
                wpos.Columns("NT").Width = colwidth
                wpos.Columns("DT").Width = colwidth
                wpos.Columns("DE").Width = colwidth
                wpos.Columns("MLB").Width = colwidth
                wpos.Columns("OLB").Width = colwidth
                wpos.Columns("CB").Width = colwidth
                wpos.Columns("SS").Width = colwidth
                wpos.Columns("FS").Width = colwidth
                wpos.Columns("K").Width = colwidth
                wpos.Columns("P").Width = colwidth
                wpos.Columns("G").Width = colwidth
                wpos.Columns("KR").Width = colwidth

            End If

            ' Column 0 is ID, hidden but still present, so each grid row keeps the player's giid.
            wpos.Columns(0).Visible = False
            ' Freezing planMode at index 6 also freezes every column to its left, so Name through
            ' planMode, including the two hidden plan columns, stay in view while the position
            ' columns scroll. The wider divider marks the edge of the frozen block.
            wpos.Columns("Name").Frozen = True
            wpos.Columns("natPos").Frozen = True
            wpos.Columns("planPos").Frozen = True
            wpos.Columns("planMode").Frozen = True
            wpos.Columns("planMode").DividerWidth = 2


            ' The raw plan values stay in each row but out of sight; the user works with the
            ' planPos and planMode combo columns.
            wpos.Columns("planPosh").Visible = False
            wpos.Columns("planModeh").Visible = False

            'colorize the mess
            Call makecolor_wpos()
            ' Shown only after makecolor_wpos has run over the finished grid.
            wpos.Visible = True
            wpos.Refresh()
            Call status("weighted positions loaded")
            ' Set True last, after the grid is visible and the success status is posted.
            grid_storeresize = True
        Catch ex As Exception
            ' Each reader is set to Nothing after its normal Close, so only one still open when
            ' the error occurred is closed here. The error is reported through status instead of
            ' being rethrown.
            If weightfromDB IsNot Nothing Then weightfromDB.Close()
            If highestfromDB IsNot Nothing Then highestfromDB.Close()
            If rosterreader IsNot Nothing Then rosterreader.Close()
            Call status("loadweightedpositions failed with " & ex.Message)
        End Try
        ' Outside the Try, so it runs after both success and failure; the early exit above makes
        ' its own bp call.
        bp("")

    End Sub


End Class
