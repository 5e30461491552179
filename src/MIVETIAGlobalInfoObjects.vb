''' <summary>
''' Plain data records for American football players, stadiums, facilities and staff, plus a small
''' helper class that caps numbers and shortens strings. RZAplayer holds one player's skills,
''' ratings, contract and trait data. It also links to a MIVETIA_given_position object, whose flags
''' translate_position turns into readable text. MIVETIA_stadium, GI_facilities and GI_staff hold
''' stadium counts and ticket values, facility levels and staff levels. Each record class calls
''' reset from its constructor, so a new or reused instance starts from fixed defaults. Setters that
''' enforce a limit go through GIParsersupport, which caps a value only from above and never raises
''' it.
''' </summary>
Public Class RZAplayer
    'Player attributes
    Private i_id As Integer
    Private str_name As String
    ''' <summary>
    ''' From here to i_rat, except the Integer i_wwage, the skill fields are Doubles despite their
    ''' prefix; their setters cap them, most at 50, stamina and team chemistry at 100, and
    ''' experience, talent and rating at 5.
    ''' </summary>
    Private i_pos As Double
    Private i_vis As Double
    Private i_int As Double
    Private i_foo As Double
    Private i_car As Double
    Private i_tac As Double
    Private i_blo As Double
    Private i_pas As Double
    Private i_cat As Double
    Private i_kic As Double
    Private i_pun As Double
    Private i_str As Double
    Private i_spe As Double
    Private i_agi As Double
    Private i_sta As Double
    Private i_tw As Double
    Private i_tc As Double
    Private i_exp As Double
    ''' <summary>
    ''' Weekly wage is an Integer and, unlike the capped skill fields, is stored without any limit.
    ''' </summary>
    Private i_wwage As Integer
    Private i_tal As Double
    Private i_rat As Double
    ''' <summary>
    ''' Holds a reference to a position-flags object; reset never touches this field, so after New
    ''' it is Nothing until pos_natural is assigned, and a later reset keeps whatever was assigned
    ''' before.
    ''' </summary>
    Private ind_position_nat As MIVETIA_given_position
    ''' <summary>
    ''' Day count, 0 after reset; it is exposed under the different name injured_days_left, whose
    ''' setter accepts any Integer, negatives included.
    ''' </summary>
    Private injury_days_left As Integer
    Private bwill_retire As Boolean
    Private i_age As Integer
    ''' <summary>
    ''' The scap_ strings for speed, strength and agility are empty after reset and are stored
    ''' exactly as given.
    ''' </summary>
    Private scap_speed As String
    Private scap_strength As String
    Private scap_agility As String
    Private icontractends As Integer
    Private bacademy As Boolean
    Private bfranchise As Boolean
    Private snotice As String
    ''' <summary>
    ''' Per-position ratings, one for each flag in MIVETIA_given_position; their rat_ properties
    ''' store any value without a cap.
    ''' </summary>
    Private irat_qb As Double
    Private irat_wr As Double
    Private irat_rb As Double
    Private irat_fb As Double
    Private irat_te As Double
    Private irat_ol As Double
    Private irat_dl As Double
    Private irat_lb As Double
    Private irat_cb As Double
    Private irat_sf As Double
    Private irat_k As Double
    Private irat_p As Double
    Private irat_g As Double
    Private irat_kr As Double
    ''' <summary>
    ''' Exposed as sk_morale but, unlike the capped sk_ skills, stored without a limit.
    ''' </summary>
    Private imorale As Double
    ''' <summary>
    ''' Five free-text trait slots, each reset to an empty string.
    ''' </summary>
    Private strait1 As String
    Private strait2 As String
    Private strait3 As String
    Private strait4 As String
    Private strait5 As String
    Private iweekly_wage_estimated As Integer
    Private sposchange_til As String

    Public Property poschange_til As String
        Get
            Return sposchange_til
        End Get
        Set(value As String)
            sposchange_til = value
        End Set
    End Property

    Public Property academy As Boolean
        Get
            Return bacademy
        End Get
        Set(value As Boolean)
            bacademy = value
        End Set
    End Property
    Public Property will_retire As Boolean
        Get
            Return bwill_retire
        End Get
        Set(value As Boolean)
            bwill_retire = value
        End Set
    End Property
    Public ReadOnly Property description As String
        Get
            ' Returns fixed text only; it reflects no state of the instance.
            Return "this class is a special data type for player dependend information"
        End Get
    End Property
    ''' <summary>
    ''' Calling reset here gives every field except ind_position_nat a defined starting value.
    ''' </summary>
    Public Sub New()
        reset()
    End Sub
    ''' <summary>
    ''' Writes the backing fields directly rather than through the capped setters; every default (0,
    ''' False, "" or the placeholder name) is already within the caps, so no clamping is needed, and
    ''' the method can be called again to reuse an instance.
    ''' </summary>
    Public Sub reset()
        i_id = 0
        ' Placeholder name, so an unfilled record shows "(empty)" rather than a blank.
        str_name = "(empty)"
        i_pos = 0
        i_vis = 0
        i_int = 0
        i_foo = 0
        i_car = 0
        i_tac = 0
        i_blo = 0
        i_pas = 0
        i_cat = 0
        i_kic = 0
        i_pun = 0
        i_str = 0
        i_spe = 0
        i_agi = 0
        i_sta = 0
        i_tw = 0
        i_tc = 0
        i_exp = 0
        i_wwage = 0
        i_tal = 0
        i_rat = 0
        i_age = 0
        injury_days_left = 0
        bwill_retire = False
        scap_speed = ""
        scap_strength = ""
        scap_agility = ""
        icontractends = 0
        bacademy = False
        bfranchise = False
        snotice = ""
        irat_qb = 0
        irat_wr = 0
        irat_rb = 0
        irat_fb = 0
        irat_te = 0
        irat_ol = 0
        irat_dl = 0
        irat_lb = 0
        irat_cb = 0
        irat_sf = 0
        irat_k = 0
        irat_p = 0
        irat_g = 0
        irat_kr = 0
        imorale = 0
        strait1 = ""
        strait2 = ""
        strait3 = ""
        strait4 = ""
        strait5 = ""
        iweekly_wage_estimated = 0
        sposchange_til = ""
    End Sub
    Public Property notice As String
        Get
            Return snotice
        End Get
        Set(value As String)
            snotice = value
        End Set
    End Property
    Public Property cap_speed As String
        Get
            Return scap_speed
        End Get
        Set(value As String)
            scap_speed = value
        End Set
    End Property
    Public Property cap_agility As String
        Get
            Return scap_agility
        End Get
        Set(value As String)
            scap_agility = value
        End Set
    End Property
    Public Property franchise As Boolean
        Get
            Return bfranchise
        End Get
        Set(value As Boolean)
            bfranchise = value
        End Set
    End Property
    Public Property cap_strength As String
        Get
            Return scap_strength
        End Get
        Set(value As String)
            scap_strength = value
        End Set
    End Property

    ''' <summary>
    ''' The rat_ properties are plain pass-throughs; any Double, including negatives or values above
    ''' the sk_ caps, is stored unchanged.
    ''' </summary>
    Public Property rat_qb As Double
        Get
            Return irat_qb
        End Get
        Set(value As Double)
            irat_qb = value
        End Set
    End Property

    Public Property rat_wr As Double
        Get
            Return irat_wr
        End Get
        Set(value As Double)
            irat_wr = value
        End Set
    End Property

    Public Property rat_rb As Double
        Get
            Return irat_rb
        End Get
        Set(value As Double)
            irat_rb = value
        End Set
    End Property

    Public Property rat_fb As Double
        Get
            Return irat_fb
        End Get
        Set(value As Double)
            irat_fb = value
        End Set
    End Property

    Public Property rat_te As Double
        Get
            Return irat_te
        End Get
        Set(value As Double)
            irat_te = value
        End Set
    End Property

    Public Property rat_ol As Double
        Get
            Return irat_ol
        End Get
        Set(value As Double)
            irat_ol = value
        End Set
    End Property

    Public Property rat_dl As Double
        Get
            Return irat_dl
        End Get
        Set(value As Double)
            irat_dl = value
        End Set
    End Property

    Public Property rat_lb As Double
        Get
            Return irat_lb
        End Get
        Set(value As Double)
            irat_lb = value
        End Set
    End Property

    Public Property rat_cb As Double
        Get
            Return irat_cb
        End Get
        Set(value As Double)
            irat_cb = value
        End Set
    End Property

    Public Property rat_sf As Double
        Get
            Return irat_sf
        End Get
        Set(value As Double)
            irat_sf = value
        End Set
    End Property

    Public Property rat_k As Double
        Get
            Return irat_k
        End Get
        Set(value As Double)
            irat_k = value
        End Set
    End Property

    Public Property rat_p As Double
        Get
            Return irat_p
        End Get
        Set(value As Double)
            irat_p = value
        End Set
    End Property

    Public Property rat_g As Double
        Get
            Return irat_g
        End Get
        Set(value As Double)
            irat_g = value
        End Set
    End Property

    Public Property rat_kr As Double
        Get
            Return irat_kr
        End Get
        Set(value As Double)
            irat_kr = value
        End Set
    End Property

    Public Property sk_morale As Double
        Get
            Return imorale
        End Get
        Set(value As Double)
            imorale = value
        End Set
    End Property

    Public Property sk_trait1 As String
        Get
            Return strait1
        End Get
        Set(value As String)
            strait1 = value
        End Set
    End Property

    Public Property sk_trait2 As String
        Get
            Return strait2
        End Get
        Set(value As String)
            strait2 = value
        End Set
    End Property

    Public Property sk_trait3 As String
        Get
            Return strait3
        End Get
        Set(value As String)
            strait3 = value
        End Set
    End Property

    Public Property sk_trait4 As String
        Get
            Return strait4
        End Get
        Set(value As String)
            strait4 = value
        End Set
    End Property

    Public Property sk_trait5 As String
        Get
            Return strait5
        End Get
        Set(value As String)
            strait5 = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from sk_weekly_wage and, like it, stored with no check.
    ''' </summary>
    Public Property sk_weekly_wage_estimated As Integer
        Get
            Return iweekly_wage_estimated
        End Get
        Set(value As Integer)
            iweekly_wage_estimated = value
        End Set
    End Property

    Public Property injured_days_left As Integer
        Get
            Return injury_days_left
        End Get
        Set(value As Integer)
            injury_days_left = value
        End Set
    End Property

    Public Property contractends As Integer
        Get
            Return icontractends
        End Get
        Set(value As Integer)
            icontractends = value
        End Set
    End Property

    Public Property age As Integer
        Get
            Return i_age
        End Get
        Set(value As Integer)
            i_age = value
        End Set
    End Property

    Public Property id As Integer
        Get
            Return i_id
        End Get
        Set(value As Integer)
            i_id = value
        End Set
    End Property
    Public Property name As String
        Get
            Return str_name
        End Get
        Set(value As String)
            str_name = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other capped skill setters, this routes the value through checklevel_double, so
    ''' only the upper bound is enforced.
    ''' </summary>
    Public Property sk_positioning As Double
        Get
            Return i_pos
        End Get
        Set(value As Double)
            ' For example 63.5 becomes 50, while 42 and even -4 are stored as given.
            i_pos = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_vision As Double
        Get
            Return i_vis
        End Get
        Set(value As Double)
            i_vis = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_intelligence As Double
        Get
            Return i_int
        End Get
        Set(value As Double)
            i_int = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_footwork As Double
        Get
            Return i_foo
        End Get
        Set(value As Double)
            i_foo = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_carrying As Double
        Get
            Return i_car
        End Get
        Set(value As Double)
            i_car = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_tackling As Double
        Get
            Return i_tac
        End Get
        Set(value As Double)
            i_tac = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_blocking As Double
        Get
            Return i_blo
        End Get
        Set(value As Double)
            i_blo = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_passing As Double
        Get
            Return i_pas
        End Get
        Set(value As Double)
            i_pas = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_catching As Double
        Get
            Return i_cat
        End Get
        Set(value As Double)
            i_cat = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_kicking As Double
        Get
            Return i_kic
        End Get
        Set(value As Double)
            i_kic = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_punting As Double
        Get
            Return i_pun
        End Get
        Set(value As Double)
            i_pun = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_speed As Double
        Get
            Return i_spe
        End Get
        Set(value As Double)
            i_spe = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_strength As Double
        Get
            Return i_str
        End Get
        Set(value As Double)
            i_str = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_agility As Double
        Get
            Return i_agi
        End Get
        Set(value As Double)
            i_agi = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_stamina As Double
        Get
            Return i_sta
        End Get
        Set(value As Double)
            ' Stamina allows up to 100 instead of 50; for example, 120 is stored as 100 and 80
            ' unchanged.
            i_sta = checklevel_double(value, 100)
        End Set
    End Property
    Public Property sk_teamwork As Double
        Get
            Return i_tw
        End Get
        Set(value As Double)
            i_tw = checklevel_double(value, 50)
        End Set
    End Property
    Public Property sk_teamchemistry As Double
        Get
            Return i_tc
        End Get
        Set(value As Double)
            ' Team chemistry likewise caps at 100.
            i_tc = checklevel_double(value, 100)
        End Set
    End Property
    Public Property sk_experience As Double
        Get
            Return i_exp
        End Get
        Set(value As Double)
            ' Experience, talent and rating share the small cap of 5; for example, 7.2 is stored
            ' as 5 and 3.5 unchanged.
            i_exp = checklevel_double(value, 5)
        End Set
    End Property
    Public Property sk_talent As Double
        Get
            Return i_tal
        End Get
        Set(value As Double)
            i_tal = checklevel_double(value, 5)
        End Set
    End Property
    Public Property sk_rating As Double
        Get
            Return i_rat
        End Get
        Set(value As Double)
            i_rat = checklevel_double(value, 5)
        End Set
    End Property
    Public Property sk_weekly_wage As Integer
        Get
            Return i_wwage
        End Get
        Set(value As Integer)
            ' No cap here, unlike the Double skills above.
            i_wwage = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning stores a reference to the given MIVETIA_given_position object, so later flag
    ''' changes made through another variable show up here too.
    ''' </summary>
    Public Property pos_natural As MIVETIA_given_position
        Get
            Return ind_position_nat
        End Get
        Set(value As MIVETIA_given_position)
            ind_position_nat = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a comma-separated list of position names from the flags of the given object,
    ''' independent of this player's own fields; the argument must not be Nothing, because reading
    ''' its first flag would then throw a NullReferenceException.
    ''' </summary>
    Public Function translate_position(position_description As MIVETIA_given_position) As String
        'Alle zutreffenden Positionen zusammenschreiben und mit Kommata trennen
        Dim output_string As String
        output_string = ""
        With position_description
            ' Names are appended in a fixed order (QB, RB, FB, WR, TE, OL, DL, LB, CB, SF, K, P,
            ' G, KR) that differs from the field order in MIVETIA_given_position, so the output
            ' order is set here.
            If position_description.as_QB = True Then
                output_string = output_string & "Quarterback, "
            End If
            If .as_RB = True Then
                output_string = output_string & "Runningback, "
            End If
            If .as_FB = True Then
                output_string = output_string & "Fullback, "
            End If
            If .as_WR = True Then
                output_string = output_string & "Wide Receiver, "
            End If
            If .as_TE = True Then
                output_string = output_string & "Tight End, "
            End If
            If .as_OL = True Then
                output_string = output_string & "Offensive Lineman, "
            End If
            If .as_DL = True Then
                output_string = output_string & "Defensive Lineman, "
            End If
            If .as_LB = True Then
                output_string = output_string & "Linebacker, "
            End If
            If .as_CB = True Then
                output_string = output_string & "Cornerback, "
            End If
            If .as_SF = True Then
                output_string = output_string & "Safety, "
            End If
            If .as_K = True Then
                output_string = output_string & "Kicker, "
            End If
            If .as_P = True Then
                output_string = output_string & "Punter, "
            End If
            If .as_G = True Then
                output_string = output_string & "Gunner, "
            End If
            If .as_KR = True Then
                output_string = output_string & "Kick Returner, "
            End If
            'überflüssige Trennzeichen entfernen
            If output_string.Length > 2 Then
                ' Every appended name ends in ", ", so dropping the last two characters removes
                ' exactly the trailing separator; for example, QB and K set gives "Quarterback,
                ' Kicker, ", which becomes "Quarterback, Kicker".
                output_string = output_string.Substring(0, output_string.Length - 2)
            Else
                ' Reached only when no flag was set, since any name plus its separator is longer
                ' than two characters.
                output_string = ""
            End If
        End With

        'Return des erzeugten Strings
        Return output_string
    End Function
    ''' <summary>
    ''' Integer counterpart of checklevel_double; it delegates to GIParsersupport.checkvalue_integer
    ''' with the same cap-from-above behaviour.
    ''' </summary>
    Private Function checklevel(given_level As Integer, highest_possible As Integer) As Integer
        'Return a valid integer level
        'This function can max parse down to the highest valid value
        'Output integer
        Dim Glob As New GIParsersupport
        Return Glob.checkvalue_integer(given_level, highest_possible)
    End Function
    ''' <summary>
    ''' Creates a new GIParsersupport on each call; that class holds no state, and values below the
    ''' cap, including negatives, pass through unchanged.
    ''' </summary>
    Private Function checklevel_double(given_level As Double, highest_possible As Double) As Double
        'Return a valid level
        'This function can max parse down to the highest valid value
        'Output double
        Dim Glob As New GIParsersupport
        Return Glob.checkvalue_double(given_level, highest_possible)
    End Function
End Class
''' <summary>
''' Fourteen independent Boolean flags, one per position; any number of them may be true at once,
''' and RZAplayer.translate_position lists each one that is set.
''' </summary>
Public Class MIVETIA_given_position
    'Share info about given position scout report
    Private b_as_QB As Boolean
    Private b_as_WR As Boolean
    Private b_as_TE As Boolean
    Private b_as_RB As Boolean
    Private b_as_FB As Boolean
    Private b_as_OL As Boolean
    Private b_as_DL As Boolean
    Private b_as_LB As Boolean
    Private b_as_SF As Boolean
    Private b_as_CB As Boolean
    Private b_as_K As Boolean
    Private b_as_P As Boolean
    Private b_as_G As Boolean
    Private b_as_KR As Boolean
    ''' <summary>
    ''' Returns fixed text only; it reflects no state of the instance.
    ''' </summary>
    Public ReadOnly Property description As String
        Get
            Return "this class is a special data type for storing positional scouting information"
        End Get
    End Property
    Public Sub New()
        reset()
    End Sub
    ''' <summary>
    ''' Clears every flag, so a reused instance reports no positions and translate_position returns
    ''' "" for it.
    ''' </summary>
    Public Sub reset()
        b_as_QB = False
        b_as_WR = False
        b_as_TE = False
        b_as_RB = False
        b_as_FB = False
        b_as_OL = False
        b_as_DL = False
        b_as_LB = False
        b_as_SF = False
        b_as_CB = False
        b_as_K = False
        b_as_P = False
        b_as_G = False
        b_as_KR = False
    End Sub
    Public Property as_QB As Boolean
        Get
            Return b_as_QB
        End Get
        Set(ByVal value As Boolean)
            b_as_QB = value
        End Set
    End Property
    Public Property as_WR As Boolean
        Get
            Return b_as_WR
        End Get
        Set(ByVal value As Boolean)
            b_as_WR = value
        End Set
    End Property
    Public Property as_TE As Boolean
        Get
            Return b_as_TE
        End Get
        Set(ByVal value As Boolean)
            b_as_TE = value
        End Set
    End Property
    Public Property as_RB As Boolean
        Get
            Return b_as_RB
        End Get
        Set(ByVal value As Boolean)
            b_as_RB = value
        End Set
    End Property
    Public Property as_FB As Boolean
        Get
            Return b_as_FB
        End Get
        Set(ByVal value As Boolean)
            b_as_FB = value
        End Set
    End Property
    Public Property as_OL As Boolean
        Get
            Return b_as_OL
        End Get
        Set(ByVal value As Boolean)
            b_as_OL = value
        End Set
    End Property
    Public Property as_DL As Boolean
        Get
            Return b_as_DL
        End Get
        Set(ByVal value As Boolean)
            b_as_DL = value
        End Set
    End Property
    Public Property as_LB As Boolean
        Get
            Return b_as_LB
        End Get
        Set(ByVal value As Boolean)
            b_as_LB = value
        End Set
    End Property
    Public Property as_CB As Boolean
        Get
            Return b_as_CB
        End Get
        Set(ByVal value As Boolean)
            b_as_CB = value
        End Set
    End Property
    Public Property as_SF As Boolean
        Get
            Return b_as_SF
        End Get
        Set(ByVal value As Boolean)
            b_as_SF = value
        End Set
    End Property
    Public Property as_K As Boolean
        Get
            Return b_as_K
        End Get
        Set(ByVal value As Boolean)
            b_as_K = value
        End Set
    End Property
    Public Property as_P As Boolean
        Get
            Return b_as_P
        End Get
        Set(ByVal value As Boolean)
            b_as_P = value
        End Set
    End Property
    Public Property as_G As Boolean
        Get
            Return b_as_G
        End Get
        Set(ByVal value As Boolean)
            b_as_G = value
        End Set
    End Property
    Public Property as_KR As Boolean
        Get
            Return b_as_KR
        End Get
        Set(ByVal value As Boolean)
            b_as_KR = value
        End Set
    End Property

End Class
''' <summary>
''' For each of four sides (west, north, east, south), holds a seat, exec and vip count, plus three
''' t_ values exposed as ticket_seat, ticket_exec and ticket_vip, and a flag exposed as
''' downloadsuccess; no setter checks its value, so any Integer, negatives included, is stored as
''' given.
''' </summary>
Public Class MIVETIA_stadium
    Private w_seat As Integer
    Private w_exec As Integer
    Private w_vip As Integer
    Private n_seat As Integer
    Private n_exec As Integer
    Private n_vip As Integer
    Private e_seat As Integer
    Private e_exec As Integer
    Private e_vip As Integer
    Private s_seat As Integer
    Private s_exec As Integer
    Private s_vip As Integer
    Private t_seat As Integer
    Private t_exec As Integer
    Private t_vip As Integer
    ''' <summary>
    ''' Starts False after New or reset; only the downloadsuccess setter changes it.
    ''' </summary>
    Private success As Boolean


    Public Sub New()
        reset()
    End Sub
    ''' <summary>
    ''' Zeroes all counts and clears the flag, so a reset instance reads as not successful.
    ''' </summary>
    Public Sub reset()
        success = False
        w_seat = 0
        w_exec = 0
        w_vip = 0
        n_seat = 0
        n_exec = 0
        n_vip = 0
        e_seat = 0
        e_exec = 0
        e_vip = 0
        s_seat = 0
        s_exec = 0
        s_vip = 0
        t_seat = 0
        t_exec = 0
        t_vip = 0
    End Sub

    Public Property downloadsuccess As Boolean
        Get
            Return success
        End Get
        Set(value As Boolean)
            success = value
        End Set
    End Property

    Public Property ticket_seat As Integer
        Get
            Return t_seat
        End Get
        Set(value As Integer)
            t_seat = value
        End Set
    End Property
    Public Property ticket_exec As Integer
        Get
            Return t_exec
        End Get
        Set(value As Integer)
            t_exec = value
        End Set
    End Property
    Public Property ticket_vip As Integer
        Get
            Return t_vip
        End Get
        Set(value As Integer)
            t_vip = value
        End Set
    End Property

    Public Property west_seat As Integer
        Get
            Return w_seat
        End Get
        Set(value As Integer)
            w_seat = value
        End Set
    End Property
    Public Property west_exec As Integer
        Get
            Return w_exec
        End Get
        Set(value As Integer)
            w_exec = value
        End Set
    End Property
    Public Property west_vip As Integer
        Get
            Return w_vip
        End Get
        Set(value As Integer)
            w_vip = value
        End Set
    End Property

    Public Property north_seat As Integer
        Get
            Return n_seat
        End Get
        Set(value As Integer)
            n_seat = value
        End Set
    End Property
    Public Property north_exec As Integer
        Get
            Return n_exec
        End Get
        Set(value As Integer)
            n_exec = value
        End Set
    End Property
    Public Property north_vip As Integer
        Get
            Return n_vip
        End Get
        Set(value As Integer)
            n_vip = value
        End Set
    End Property

    Public Property east_seat As Integer
        Get
            Return e_seat
        End Get
        Set(value As Integer)
            e_seat = value
        End Set
    End Property
    Public Property east_exec As Integer
        Get
            Return e_exec
        End Get
        Set(value As Integer)
            e_exec = value
        End Set
    End Property
    Public Property east_vip As Integer
        Get
            Return e_vip
        End Get
        Set(value As Integer)
            e_vip = value
        End Set
    End Property


    Public Property south_seat As Integer
        Get
            Return s_seat
        End Get
        Set(value As Integer)
            s_seat = value
        End Set
    End Property
    Public Property south_exec As Integer
        Get
            Return s_exec
        End Get
        Set(value As Integer)
            s_exec = value
        End Set
    End Property
    Public Property south_vip As Integer
        Get
            Return s_vip
        End Get
        Set(value As Integer)
            s_vip = value
        End Set
    End Property
End Class
''' <summary>
''' Four facility levels, all Integers starting at 0 and stored without any cap, unlike the staff
''' levels in GI_staff.
''' </summary>
Public Class GI_facilities
    Private ishop As Integer
    Private ifitnesscenter As Integer
    Private iyouthacademy As Integer
    Private itraininghall As Integer

    Public Sub New()
        reset()
    End Sub
    Public Sub reset()
        ishop = 0
        ifitnesscenter = 0
        iyouthacademy = 0
        itraininghall = 0
    End Sub
    Public Property clubshop As Integer
        Get
            Return ishop
        End Get
        Set(value As Integer)
            ishop = value
        End Set
    End Property
    ''' <summary>
    ''' The public name youthacadamy, spelled as it stands, is the accessor for iyouthacademy, and
    ''' callers must use this spelling.
    ''' </summary>
    Public Property youthacadamy As Integer
        Get
            Return iyouthacademy
        End Get
        Set(value As Integer)
            iyouthacademy = value
        End Set
    End Property
    Public Property fitnesscenter As Integer
        Get
            Return ifitnesscenter
        End Get
        Set(value As Integer)
            ifitnesscenter = value
        End Set
    End Property
    Public Property traininghall As Integer
        Get
            Return itraininghall
        End Get
        Set(value As Integer)
            itraininghall = value
        End Set
    End Property
End Class
''' <summary>
''' Six staff levels, one per coach type plus doctors, each kept at or below 20 by its setter.
''' </summary>
Public Class GI_staff
    'single staff players
    Private i_att As Integer
    Private i_def As Integer
    Private i_kic As Integer
    Private i_tac As Integer
    Private i_fit As Integer
    Private i_doc As Integer
    Public ReadOnly Property description As String
        Get
            Return "this class is a special data type for storing staff information"
        End Get
    End Property
    Public Sub New()
        reset()
    End Sub
    ''' <summary>
    ''' Defaults are 1 rather than 0, but the setters cap only from above, so assigning 0 or a
    ''' negative value still stores it below this default.
    ''' </summary>
    Public Sub reset()
        i_att = 1
        i_def = 1
        i_kic = 1
        i_tac = 1
        i_fit = 1
        i_doc = 1
    End Sub

    Public Property coach_attacking As Integer
        Get
            Return i_att
        End Get
        Set(value As Integer)
            ' For example, 25 is stored as 20 and 12 unchanged; the same holds for the five
            ' setters below.
            i_att = checklevel(value, 20)
        End Set
    End Property
    Public Property coach_defending As Integer
        Get
            Return i_def
        End Get
        Set(value As Integer)
            i_def = checklevel(value, 20)
        End Set
    End Property
    Public Property coach_kicking As Integer
        Get
            Return i_kic
        End Get
        Set(value As Integer)
            i_kic = checklevel(value, 20)
        End Set
    End Property
    Public Property coach_tactical As Integer
        Get
            Return i_tac
        End Get
        Set(value As Integer)
            i_tac = checklevel(value, 20)
        End Set
    End Property
    Public Property coach_fitness As Integer
        Get
            Return i_fit
        End Get
        Set(value As Integer)
            i_fit = checklevel(value, 20)
        End Set
    End Property
    Public Property doctors As Integer
        Get
            Return i_doc
        End Get
        Set(value As Integer)
            i_doc = checklevel(value, 20)
        End Set
    End Property
    ''' <summary>
    ''' The same delegation as RZAplayer.checklevel, kept private to this class.
    ''' </summary>
    Private Function checklevel(value As Integer, max As Integer) As Integer
        Dim Glob As New GIParsersupport
        Return Glob.checkvalue_integer(value, max)
    End Function
End Class
''' <summary>
''' Declared Friend, so it is usable only inside the same assembly; it holds no fields, so a fresh
''' instance per call behaves the same as a shared one.
''' </summary>
Friend Class GIParsersupport
    Public ReadOnly Property description As String
        Get
            Return "this class is a support class for string mangling, length checking, value checking and so on"
        End Get
    End Property
    ''' <summary>
    ''' Returns the smaller of value and max, with no lower bound; the result is set by assigning to
    ''' the function name, which Visual Basic returns when the function ends.
    ''' </summary>
    Public Function checkvalue_integer(value As Integer, max As Integer) As Integer
        'Return a checked value, that fits in the given ranges
        'Integer
        Try
            ' For example, value 30 with max 20 gives 20, while value -5 with max 20 gives -5.
            If value > max Then
                checkvalue_integer = max
            Else
                checkvalue_integer = value
            End If
        Catch ex As Exception
            checkvalue_integer = 0
        End Try

    End Function
    ''' <summary>
    ''' Same capping for Doubles; a NaN value compares False with anything, so it is returned
    ''' unchanged rather than replaced by max.
    ''' </summary>
    Public Function checkvalue_double(value As Double, max As Double) As Double
        'Return a checked value, that fits in the given ranges
        'Double
        Try
            If value > max Then
                checkvalue_double = max
            Else
                checkvalue_double = value
            End If
        Catch ex As Exception
            checkvalue_double = 0
        End Try

    End Function
    ''' <summary>
    ''' Shortens value to at most maxlength characters, keeping the start; for example, "Stadium"
    ''' with 4 gives "Stad", and a string already short enough is returned as is.
    ''' </summary>
    Public Function fit_stringlength(value As String, maxlength As Integer) As String
        'Return a checked value that does not exceed the given character length

        Try
            If value.Length > maxlength Then
                fit_stringlength = value.Substring(0, maxlength)
            Else
                fit_stringlength = value
            End If
        Catch ex As Exception
            ' A Nothing value throws when its Length is read, and a negative maxlength with a
            ' longer string throws in Substring; both cases land here and yield "".
            fit_stringlength = ""
        End Try

    End Function
End Class
