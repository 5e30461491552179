''' <summary>
''' Rates how well a player's skill values fit a position by weighting them against
''' position-specific weights and maximum skill values, and finds a position's record by short name
''' in an array. calcposition sums weight times value for each skill with a positive weight,
''' alongside weight times maximum, then optionally scales the result by technique and experience
''' factors taken from atc and aexp. The display mode selects the output: a raw weighted average, a
''' percentage of the weighted maximum, or a star value in half-star steps up to 5. checkposarray
''' reports failures through Form1.status and yields -1 when no record matches.
''' </summary>
Module weightcalc
    ''' <summary>
    ''' Scans the whole array and returns the index of the last record whose skillshort equals
    ''' shortname, or -1 when none match. mytext tracks the index and name being examined so it can
    ''' be shown if reading a record fails.
    ''' </summary>
    Function checkposarray(myskills() As positionskills, shortname As String) As Integer
        checkposarray = -1
        Dim mytext As String = ""
        Try
            Dim myskill As positionskills
            Dim i As Integer = 0
            For i = 0 To myskills.Length - 1
                mytext = i.ToString
                myskill = myskills(i)
                mytext += " " & myskill.skillshort
                If myskill.skillshort = shortname Then
                    checkposarray = i
                End If
            Next
            Return checkposarray
        Catch ex As Exception
            MsgBox(mytext)
            Form1.status("checkposarray failed with " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' description is reset, and the TC and EXP factors are appended only when their weights are
    ''' positive; postarget and posnat are not read here. Returns 0 when no weight is positive.
    ''' </summary>
    Function calcposition(ByRef description As String, postarget As String, posnat As String, maxskills As positionskills, posweights As positionskills, apos As Integer, avis As Integer, aint As Integer, afoo As Integer, acar As Integer, atac As Integer, ablo As Integer, apas As Integer, acat As Integer, akic As Integer, apun As Integer, aspe As Integer, astr As Integer, aagi As Integer, asta As Integer, atc As Integer, dmode As tools.displaymode, aexp As Integer) As Double
        description = ""
        Dim result As Integer = 0
        Dim skillcount As Integer = 0
        Dim maxresult As Integer = 0
        Dim multfaktor As Integer = 1
        ' Each positive weight adds weight times the player's value to result and weight times the
        ' matching maximum to maxresult, and counts the skill once in skillcount regardless of the
        ' weight's size.
        If posweights.tpos > 0 Then result += posweights.tpos * apos : maxresult += posweights.tpos * maxskills.tpos : skillcount += 1
        If posweights.tvis > 0 Then result += posweights.tvis * avis : maxresult += posweights.tvis * maxskills.tvis : skillcount += 1
        If posweights.tint > 0 Then result += posweights.tint * aint : maxresult += posweights.tint * maxskills.tint : skillcount += 1
        If posweights.tfoo > 0 Then result += posweights.tfoo * afoo : maxresult += posweights.tfoo * maxskills.tfoo : skillcount += 1
        If posweights.tcar > 0 Then result += posweights.tcar * acar : maxresult += posweights.tcar * maxskills.tcar : skillcount += 1
        If posweights.ttac > 0 Then result += posweights.ttac * atac : maxresult += posweights.ttac * maxskills.ttac : skillcount += 1
        If posweights.tblo > 0 Then result += posweights.tblo * ablo : maxresult += posweights.tblo * maxskills.tblo : skillcount += 1
        If posweights.tcat > 0 Then result += posweights.tcat * acat : maxresult += posweights.tcat * maxskills.tcat : skillcount += 1
        If posweights.tpas > 0 Then result += posweights.tpas * apas : maxresult += posweights.tpas * maxskills.tpas : skillcount += 1
        If posweights.tkic > 0 Then result += posweights.tkic * akic : maxresult += posweights.tkic * maxskills.tkic : skillcount += 1
        If posweights.tpun > 0 Then result += posweights.tpun * apun : maxresult += posweights.tpun * maxskills.tpun : skillcount += 1
        If posweights.tspe > 0 Then result += posweights.tspe * aspe : maxresult += posweights.tspe * maxskills.tspe : skillcount += 1
        If posweights.tstr > 0 Then result += posweights.tstr * astr : maxresult += posweights.tstr * maxskills.tstr : skillcount += 1
        If posweights.tagi > 0 Then result += posweights.tagi * aagi : maxresult += posweights.tagi * maxskills.tagi : skillcount += 1
        ' Stamina counts at half its weight. Because result is an Integer, the half-weighted
        ' product is rounded when it is added.
        If posweights.tsta > 0 Then result += posweights.tsta / 2 * asta : maxresult += posweights.tsta / 2 * maxskills.tsta : skillcount += 1
        Dim resulttc As Double = 1
        If posweights.ttc > 0 Then
            ' Example: atc 50 gives (70 + 15) / 100 = 0.85.
            resulttc = (70 + (atc * 0.3)) / 100
            description += " TC:" & resulttc.ToString
        End If
        Dim resultexp As Double = 1
        If posweights.texp > 0 Then
            ' Example: aexp 50 gives (80 + 20) / 100 = 1.0, and aexp 100 gives 1.2.
            resultexp = (80 + (aexp / 10 * 4)) / 100
            description += " EXP:" & resultexp.ToString
        End If


        If skillcount > 0 Then
            If dmode = tools.displaymode.percentage_absolute Or dmode = tools.displaymode.percentage_in_roster Or dmode = tools.displaymode.stars Then
                Dim maxaverage As Double = maxresult / skillcount
                ' skillcount cancels out, so this equals result times 100 divided by maxresult,
                ' times the factors. For example, weights 1 and 1, values 10 and 15, and maxima 20
                ' and 20 give 25 × 100 / 40 = 62.5.
                Dim percentage As Double = Math.Round(result / skillcount * 100 / maxaverage * multfaktor * resulttc * resultexp, 1)
                If dmode = tools.displaymode.stars Then
                    ' Example: 62.5 percent gives 6.25, CInt makes 6, plus one is 7, halved to 3.5
                    ' stars. 100 percent gives 11, which is capped to 10, so 5 stars.
                    Dim stars As Double = percentage / 100 * 10
                    stars = CInt(stars)
                    stars = stars + 1
                    If stars > 10 Then stars = 10
                    stars = stars / 2
                    calcposition = stars
                Else
                    calcposition = percentage
                End If
            Else
                ' Non-percentage modes give the mean weighted value per counted skill, scaled by
                ' the factors and rounded to two decimals.
                calcposition = Math.Round(result / skillcount * multfaktor * resulttc * resultexp, 2)
            End If
        Else
            calcposition = 0
        End If
    End Function
End Module
