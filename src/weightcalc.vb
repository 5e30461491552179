Module weightcalc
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


    Function calcposition(ByRef description As String, postarget As String, posnat As String, maxskills As positionskills, ns As positionskills, apos As Integer, avis As Integer, aint As Integer, afoo As Integer, acar As Integer, atac As Integer, ablo As Integer, apas As Integer, acat As Integer, akic As Integer, apun As Integer, aspe As Integer, astr As Integer, aagi As Integer, asta As Integer, atc As Integer, dmode As tools.displaymode, aexp As Integer) As Double
        description = ""
        Dim result As Integer = 0
        Dim resultmax As Integer = 0
        Dim resultmaxmax As Integer = 0
        Dim multfaktor As Integer = 1
        If ns.tpos > 0 Then result += ns.tpos * apos : resultmaxmax += ns.tpos * maxskills.tpos : resultmax += 1
        If ns.tvis > 0 Then result += ns.tvis * avis : resultmaxmax += ns.tvis * maxskills.tvis : resultmax += 1
        If ns.tint > 0 Then result += ns.tint * aint : resultmaxmax += ns.tint * maxskills.tint : resultmax += 1
        If ns.tfoo > 0 Then result += ns.tfoo * afoo : resultmaxmax += ns.tfoo * maxskills.tfoo : resultmax += 1
        If ns.tcar > 0 Then result += ns.tcar * acar : resultmaxmax += ns.tcar * maxskills.tcar : resultmax += 1
        If ns.ttac > 0 Then result += ns.ttac * atac : resultmaxmax += ns.ttac * maxskills.ttac : resultmax += 1
        If ns.tblo > 0 Then result += ns.tblo * ablo : resultmaxmax += ns.tblo * maxskills.tblo : resultmax += 1
        If ns.tcat > 0 Then result += ns.tcat * acat : resultmaxmax += ns.tcat * maxskills.tcat : resultmax += 1
        If ns.tpas > 0 Then result += ns.tpas * apas : resultmaxmax += ns.tpas * maxskills.tpas : resultmax += 1
        If ns.tkic > 0 Then result += ns.tkic * akic : resultmaxmax += ns.tkic * maxskills.tkic : resultmax += 1
        If ns.tpun > 0 Then result += ns.tpun * apun : resultmaxmax += ns.tpun * maxskills.tpun : resultmax += 1
        If ns.tspe > 0 Then result += ns.tspe * aspe : resultmaxmax += ns.tspe * maxskills.tspe : resultmax += 1
        If ns.tstr > 0 Then result += ns.tstr * astr : resultmaxmax += ns.tstr * maxskills.tstr : resultmax += 1
        If ns.tagi > 0 Then result += ns.tagi * aagi : resultmaxmax += ns.tagi * maxskills.tagi : resultmax += 1
        If ns.tsta > 0 Then result += ns.tsta / 2 * asta : resultmaxmax += ns.tsta / 2 * maxskills.tsta : resultmax += 1
        Dim resulttc As Double = 1
        If ns.ttc > 0 Then
            resulttc = (70 + (atc * 0.3)) / 100
            description += " TC:" & resulttc.ToString
        End If
        Dim resultexp As Double = 1
        If ns.texp > 0 Then
            resultexp = (80 + (aexp / 10 * 4)) / 100
            description += " EXP:" & resultexp.ToString
        End If


        If resultmax > 0 Then
            If dmode = tools.displaymode.percentage_absolute Or dmode = tools.displaymode.percentage_in_roster Or dmode = tools.displaymode.stars Then
                Dim resultmaxmaxmax As Double = resultmaxmax / resultmax
                Dim resultmax2 As Double = Math.Round(result / resultmax * 100 / resultmaxmaxmax * multfaktor * resulttc * resultexp, 1)
                If dmode = tools.displaymode.stars Then
                    Dim resultmax2a As Double = resultmax2 / 100 * 10
                    resultmax2a = CInt(resultmax2a)
                    resultmax2a = resultmax2a + 1
                    If resultmax2a > 10 Then resultmax2a = 10
                    resultmax2a = resultmax2a / 2
                    calcposition = resultmax2a
                Else
                    calcposition = resultmax2
                End If
            Else
                calcposition = Math.Round(result / resultmax * multfaktor * resulttc * resultexp, 2)
            End If
        Else
            calcposition = 0
        End If
    End Function
End Module
