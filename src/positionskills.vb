''' <summary>
''' Holds one position's skill weights, filled from the weights table by read_displayfilter and
''' copied out by get_displayfilter.
''' </summary>
Public Class positionskills
    ''' <summary>
    ''' skill backs skillname and s_short backs skillshort. Both start as empty strings, and neither
    ''' setter checks its value.
    ''' </summary>
    Private skill, s_short As String
    ''' <summary>
    ''' Each Integer weight is exposed through the t-prefixed property with the same suffix, for
    ''' example ivis through tvis. read_displayfilter fills fifteen of them from weights columns
    ''' with an "s" prefix, such as svis.
    ''' </summary>
    Private ipos, ivis, iint, icar, ifoo, iblo, itac, icat, ipas, ikic, ipun, ispe, istr, iagi, ista, irat, ital, iexp, itc, itw As Integer
    ''' <summary>
    ''' The name is cleared through the skillname property, which writes skill, so the result
    ''' matches a fresh instance. read_displayfilter does not call this; it replaces each entry with
    ''' a new instance instead.
    ''' </summary>
    Public Sub reset()
        skillname = ""
        s_short = ""
        ipos = 0
        ivis = 0
        iint = 0
        ifoo = 0
        icar = 0
        itac = 0
        iblo = 0
        icat = 0
        ipas = 0
        ikic = 0
        ipun = 0
        ispe = 0
        istr = 0
        iagi = 0
        ista = 0
        irat = 0
        ital = 0
        iexp = 0
        itc = 0
        itw = 0
    End Sub

    Public Sub New()
        skill = ""
        s_short = ""
        ipos = 0
        ivis = 0
        iint = 0
        icar = 0
        ifoo = 0
        iblo = 0
        itac = 0
        icat = 0
        ipas = 0
        ikic = 0
        ipun = 0
        ispe = 0
        istr = 0
        iagi = 0
        ista = 0
        irat = 0
        ital = 0
        iexp = 0
        itc = 0
        itw = 0
        ' reset clears the same fields again, so both paths leave an instance with empty names and
        ' all weights at 0.
        reset()
    End Sub
    ''' <summary>
    ''' Holds the weights table's pos_desc text. get_displayfilter first rewrites abbreviations such
    ''' as "Off. Guard" to the full name, then compares against this value. Any other difference in
    ''' spelling matches nothing and gives an all-zero copy.
    ''' </summary>
    Public Property skillname As String
        Get
            Return (skill)
        End Get
        Set(value As String)
            skill = value
        End Set
    End Property
    ''' <summary>
    ''' read_displayfilter presets this code for each index, for example "QB" at index 0. It then
    ''' uses the code as the key to find that position's weights row, and writes the same value back
    ''' when a row matches.
    ''' </summary>
    Public Property skillshort As String
        Get
            Return (s_short)
        End Get
        Set(value As String)
            s_short = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded from column spos by read_displayfilter. The setter accepts any Integer, including
    ''' negatives.
    ''' </summary>
    Public Property tpos As Integer
        Get
            Return (ipos)
        End Get
        Set(value As Integer)
            ipos = value
        End Set
    End Property
    Public Property tvis As Integer
        Get
            Return (ivis)
        End Get
        Set(value As Integer)
            ivis = value
        End Set
    End Property
    Public Property tint As Integer
        Get
            Return (iint)
        End Get
        Set(value As Integer)
            iint = value
        End Set
    End Property
    Public Property tfoo As Integer
        Get
            Return (ifoo)
        End Get
        Set(value As Integer)
            ifoo = value
        End Set
    End Property
    Public Property tcar As Integer
        Get
            Return (icar)
        End Get
        Set(value As Integer)
            icar = value
        End Set
    End Property
    Public Property ttac As Integer
        Get
            Return (itac)
        End Get
        Set(value As Integer)
            itac = value
        End Set
    End Property
    Public Property tblo As Integer
        Get
            Return (iblo)
        End Get
        Set(value As Integer)
            iblo = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded from spas, while tcat below comes from scat. The property order differs from the
    ''' field order, but each property reads and writes only its own field.
    ''' </summary>
    Public Property tpas As Integer
        Get
            Return (ipas)
        End Get
        Set(value As Integer)
            ipas = value
        End Set
    End Property
    Public Property tcat As Integer
        Get
            Return (icat)
        End Get
        Set(value As Integer)
            icat = value
        End Set
    End Property
    Public Property tkic As Integer
        Get
            Return (ikic)
        End Get
        Set(value As Integer)
            ikic = value
        End Set
    End Property
    Public Property tpun As Integer
        Get
            Return (ipun)
        End Get
        Set(value As Integer)
            ipun = value
        End Set
    End Property
    Public Property tspe As Integer
        Get
            Return (ispe)
        End Get
        Set(value As Integer)
            ispe = value
        End Set
    End Property
    Public Property tstr As Integer
        Get
            Return (istr)
        End Get
        Set(value As Integer)
            istr = value
        End Set
    End Property
    Public Property tagi As Integer
        Get
            Return (iagi)
        End Get
        Set(value As Integer)
            iagi = value
        End Set
    End Property
    ''' <summary>
    ''' tsta is the last of the fifteen weights that read_displayfilter loads and get_displayfilter
    ''' copies.
    ''' </summary>
    Public Property tsta As Integer
        Get
            Return (ista)
        End Get
        Set(value As Integer)
            ista = value
        End Set
    End Property
    ''' <summary>
    ''' get_displayfilter never copies trat, ttal, texp, ttc or ttw, so its result always has 0 in
    ''' these five, even when a Form1.displayfilter entry holds other values.
    ''' </summary>
    Public Property trat As Integer
        Get
            Return (irat)
        End Get
        Set(value As Integer)
            irat = value
        End Set
    End Property
    Public Property ttal As Integer
        Get
            Return (ital)
        End Get
        Set(value As Integer)
            ital = value
        End Set
    End Property
    Public Property texp As Integer
        Get
            Return (iexp)
        End Get
        Set(value As Integer)
            iexp = value
        End Set
    End Property
    Public Property ttc As Integer
        Get
            Return (itc)
        End Get
        Set(value As Integer)
            itc = value
        End Set
    End Property
    ''' <summary>
    ''' Neither read_displayfilter nor get_displayfilter assigns ttw or the four properties before
    ''' it, so they keep the 0 from the constructor.
    ''' </summary>
    Public Property ttw As Integer
        Get
            Return (itw)
        End Get
        Set(value As Integer)
            itw = value
        End Set
    End Property
End Class
