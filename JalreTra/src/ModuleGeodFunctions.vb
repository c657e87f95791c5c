Imports System.Math, JalreTra.ModuleVermaus, JalreTra.ModuleBaseGeom, JalreTra.enumReturnType, JalreTra.enumIdent

Module ModuleGeodFunctions

    ''' <summary>
    ''' Converts one point from the in/out system (pubCRSInOut*) to the main system (pubCRSMain*),
    ''' reading only these module settings. koord1 is the easting or longitude and koord2 the
    ''' northing or latitude, and the result keeps that order.
    ''' </summary>
    Function trafoIn(ByVal koord1 As Double, ByVal koord2 As Double) As mgisPOINTXY
        Dim locPLB As mgisPOINTLB
        Dim outlin As mgisPOINTXY
        Dim locPout As mgisPOINTXY

        '---------------------------------------------
        ' Coordinate bei CRSinout bezüglich Format cr-
        ' statieren. nötigenfalls Bogenmaß <-> Grad
        ' umwandeln.
        '       Achtung: InoutTyp.ifBogen <=> GK/UTM!

        ' Feet -> Meter
        If pubCRSInOutTyp = enumCRStyp.CRStProjected Then  'projekt. Koordinaten ?
            ' Units are changed only when the in/out system is projected; geographic degrees are
            ' never scaled. The projection formulas work in meters, so feet become meters here,
            ' and a main system in feet gets its unit back at the end.
            If pubCRSInOutUnit = enumCRSunit.CRSfeet Then
                locPout = convFeet2Meter(koord1, koord2)
                koord1 = locPout.x
                koord2 = locPout.y
            End If
        End If   'Ende Feet <- > Meter


        ' A datum change always goes through geographic coordinates and WGS84, because ellueberPar
        ' only has shifts to and from datum 1. Heights enter as 0, and the height result is not
        ' used.
        If pubCRSInOutDatum <> pubCRSMainDatum Then
            If pubCRSInOutTyp = enumCRStyp.CRStProjected Then ' Projektiv ?
                locPLB = trafoEastingNorthing2LatLon(koord1, koord2, pubCRSInOutL0, pubCRSInOutProj, pubCRSInOutDatum)
            Else
                locPLB.lambda = koord1
                locPLB.phi = koord2
            End If
            locPLB = ellUeberMolode(locPLB.lambda, locPLB.phi, 0.0#, pubCRSInOutDatum, enumCRSdatum.CRSwgs84)
            ' When one side already is WGS84, one of the two calls runs with identical ellipsoids
            ' and a zero shift, so it leaves the point unchanged.
            locPLB = ellUeberMolode(locPLB.lambda, locPLB.phi, 0.0#, enumCRSdatum.CRSwgs84, pubCRSMainDatum)
        Else
            If (pubCRSInOutTyp = enumCRStyp.CRStProjected And pubCRSMainTyp = enumCRStyp.CRStProjected) Then
                ' With the same datum and both systems projected, only a different projection or
                ' central meridian needs the round trip through latitude and longitude. Otherwise
                ' the unit-converted input is returned directly.
                If (pubCRSInOutProj <> pubCRSMainProj Or pubCRSInOutL0 <> pubCRSMainL0) Then
                    locPLB = trafoEastingNorthing2LatLon(koord1, koord2, pubCRSInOutL0, pubCRSInOutProj, pubCRSInOutDatum)
                Else
                    locPout.x = koord1
                    locPout.y = koord2
                    'Meter -> Feet
                    If pubCRSMainUnit = enumCRSunit.CRSfeet Then locPout = convMeter2Feet(koord1, koord2)
                    Return locPout
                End If
            ElseIf pubCRSInOutTyp = enumCRStyp.CRStProjected And pubCRSMainTyp = enumCRStyp.CRStGeographic Then
                locPLB = trafoEastingNorthing2LatLon(koord1, koord2, pubCRSInOutL0, pubCRSInOutProj, pubCRSInOutDatum)
            ElseIf pubCRSInOutTyp = enumCRStyp.CRStGeographic Then
                ' Geographic input is taken as longitude and latitude in degrees, as given.
                locPLB.lambda = koord1
                locPLB.phi = koord2
            End If
        End If

        ' For UTM and GK, pubCRSMainL0 is the central meridian in degrees, and for state plane
        ' the zone code.
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then ' Projektiv ?
            ' Wegrechnen auf das vorliegende Main-Koordinatensystem
            outlin = trafoLatLon2EastingNorthing(locPLB.lambda, locPLB.phi, pubCRSMainL0, pubCRSMainProj, pubCRSMainDatum)
            'Meter -> Feet
            If pubCRSMainUnit = enumCRSunit.CRSfeet Then outlin = convMeter2Feet(outlin.x, outlin.y)
        Else
            ' geographische Koordinaten
            outlin.x = locPLB.lambda
            outlin.y = locPLB.phi
        End If


        ' Koordinaten im Format CRSmain zurueck
        locPout.x = outlin.x
        locPout.y = outlin.y

        Return locPout
    End Function

    ''' <summary>
    ''' The mirror of trafoIn: converts a point from the main system back to the in/out system,
    ''' using the same WGS84 pivot and identity shortcut.
    ''' </summary>
    Function trafoOut(ByVal koord1 As Double, ByVal koord2 As Double) As mgisPOINTXY
        ' Argument Koord1: Rechtswert
        ' Argument Koord2: Hochwert

        Dim locPLB As mgisPOINTLB
        Dim outlin As mgisPOINTXY
        Dim locPout As mgisPOINTXY

        '---------------------------------------------
        ' Coordinate bei CRSmain bezüglich Format cr-
        ' statieren. nötigenfalls Bogenmaß <-> Grad
        ' umwandeln.
        '       Achtung: CRSoutTyp.ifBogen <=> GK/UTM!

        ' Feet -> Meter
        If pubCRSMainTyp = enumCRStyp.CRStProjected Then  'projekt. Koordinaten ?
            ' As in trafoIn, the projection formulas work in meters, and an in/out system in feet
            ' gets its unit back at the end.
            If pubCRSMainUnit = enumCRSunit.CRSfeet Then
                locPout = convFeet2Meter(koord1, koord2)
                koord1 = locPout.x
                koord2 = locPout.y
            End If
        End If

        ' A datum change goes via WGS84 in two Molodensky steps, exactly as in trafoIn. Heights
        ' are fixed at 0.
        If pubCRSMainDatum <> pubCRSInOutDatum Then     ' Ellipsoidwechsel?
            If pubCRSMainTyp = enumCRStyp.CRStProjected Then    ' Projektiv ?
                locPLB = trafoEastingNorthing2LatLon(koord1, koord2, pubCRSMainL0, pubCRSMainProj, pubCRSMainDatum)
            Else
                locPLB.lambda = koord1
                locPLB.phi = koord2
            End If
            locPLB = ellUeberMolode(locPLB.lambda, locPLB.phi, 0.0#, pubCRSMainDatum, enumCRSdatum.CRSwgs84)
            locPLB = ellUeberMolode(locPLB.lambda, locPLB.phi, 0.0#, enumCRSdatum.CRSwgs84, pubCRSInOutDatum)
        Else
            If (pubCRSMainTyp = enumCRStyp.CRStProjected And pubCRSInOutTyp = enumCRStyp.CRStProjected) Then
                ' Identical projection and central meridian return the unit-converted point
                ' without any projection math.
                If (pubCRSMainProj <> pubCRSInOutProj Or pubCRSMainL0 <> pubCRSInOutL0) Then
                    locPLB = trafoEastingNorthing2LatLon(koord1, koord2, pubCRSMainL0, pubCRSMainProj, pubCRSMainDatum)
                Else
                    locPout.x = koord1
                    locPout.y = koord2
                    'Meter -> Feet
                    If pubCRSInOutUnit = enumCRSunit.CRSfeet Then locPout = convMeter2Feet(koord1, koord2)
                    Return locPout
                End If
            ElseIf pubCRSMainTyp = enumCRStyp.CRStProjected And pubCRSInOutTyp = enumCRStyp.CRStGeographic Then
                locPLB = trafoEastingNorthing2LatLon(koord1, koord2, pubCRSMainL0, pubCRSMainProj, pubCRSMainDatum)
            ElseIf pubCRSMainTyp = enumCRStyp.CRStGeographic Then
                locPLB.lambda = koord1
                locPLB.phi = koord2
            End If
        End If

        ' Reprojects into the in/out system with pubCRSInOutL0 as the central meridian.
        If pubCRSInOutTyp = enumCRStyp.CRStProjected Then    ' Projektiv ?
            ' Wegrechnen auf das vorliegende InOut-Koordinatensystem
            outlin = trafoLatLon2EastingNorthing(locPLB.lambda, locPLB.phi, pubCRSInOutL0, pubCRSInOutProj, pubCRSInOutDatum)
            'Meter -> Feet
            If pubCRSInOutUnit = enumCRSunit.CRSfeet Then outlin = convMeter2Feet(outlin.x, outlin.y)
        Else
            ' geographische Koordinaten
            outlin.x = locPLB.lambda
            outlin.y = locPLB.phi
        End If

        ' Koordinaten im Format CRSinout zurueck
        locPout.x = outlin.x
        locPout.y = outlin.y

        Return locPout
    End Function

    Function convMeter2Feet(ByVal koord1 As Double, ByVal koord2 As Double) As mgisPOINTXY
        Dim locPout As mgisPOINTXY
        ' Multiplies by feet per meter: 1000 m gives 3280.84 ft. convFeet2Meter divides by the
        ' same factor, so the two undo each other up to rounding.
        locPout.x = koord1 * m2feet
        locPout.y = koord2 * m2feet

        Return locPout
    End Function

    Function convFeet2Meter(ByVal koord1 As Double, ByVal koord2 As Double) As mgisPOINTXY
        Dim locPout As mgisPOINTXY
        ' Divides by the factor used in convMeter2Feet: 3280.84 ft gives 1000 m.
        locPout.x = koord1 / m2feet
        locPout.y = koord2 / m2feet

        Return locPout
    End Function


    ''' <summary>
    ''' Lin and Bin are longitude and latitude in degrees, and lo is the central meridian in
    ''' degrees. A projection not listed here, CRSvoel included, falls through and returns a
    ''' zero-filled point.
    ''' </summary>
    Function trafoLatLon2EastingNorthing(ByVal Lin As Double, ByVal Bin As Double, ByVal lo As Double, ByVal Proj As Integer, ByVal EllNr As Integer) As mgisPOINTXY
        ' trafoLatLon2EastingNorthing(ByVal laenge, ByVal breite, ByVal lo, ByVal proj, ByVal ElNr)

        If Proj = enumCRSprojection.CRSUTM Or Proj = enumCRSprojection.CRSUTMgeneral Then
            ' berechnet Rechts- und Hochwert
            Return trafoLB2RH(Lin, Bin, lo, Proj, EllNr)

        ElseIf Proj = enumCRSprojection.CRSossi Then
            ' The OSGB branch ignores lo, because its origin is fixed inside trafoLonLat2OSGB.
            Return trafoLonLat2OSGB(Lin, Bin, EllNr)

        ElseIf Proj = enumCRSprojection.CRScssi Then
            ' For state plane, lo is the zone code of the system the caller is projecting into.
            Return trafoLonLat2StPl(Lin, Bin, lo, EllNr)
        End If
    End Function


    'Rechts-/Hochwert in geodät. Breite/Länge umrechnen
    Function trafoEastingNorthing2LatLon(ByVal Y As Double, ByVal X As Double, ByVal lo As Double, ByVal Proj As Integer, ByVal EllNr As Integer) As mgisPOINTLB
        ' Eingabewerte in trafoEastingNorthing2LatLon:
        '           - Rechtswert und Hochwert (in m)
        '           - EllNr gemäß Datum

        If Proj = enumCRSprojection.CRSUTM Or Proj = enumCRSprojection.CRSUTMgeneral Then
            ' Y is the easting and X the northing, both in meters. An unknown projection leaves
            ' the zero-filled default result.
            trafoEastingNorthing2LatLon = trafoRH2LB(Y, X, Proj, EllNr)

        ElseIf Proj = enumCRSprojection.CRSossi Then
            ' Ellipsoid gemaess Vorgabe EllNr.
            trafoEastingNorthing2LatLon = trafoOSGB2LonLat(Y, X, EllNr)

        ElseIf Proj = enumCRSprojection.CRScssi Then
            ' As in the forward direction, lo is the state plane zone code.
            Return trafoStPl2LonLat(Y, X, lo, EllNr)
        Else
            ' ungueltiger Zustand: keine Berechnung
        End If

    End Function

    ''' <summary>
    ''' Gauss-Krüger/UTM forward projection. The zone number is packed into the easting as whole
    ''' millions, and the northing carries no false northing.
    ''' </summary>
    Function trafoLB2RH(ByVal Lin As Double, ByVal Bin As Double, ByVal lo As Double, ByVal Proj As Integer, ByVal EllNr As Integer) As mgisPOINTXY
        '--------------------------------------------------------------------------------
        ' Thematik :    Umrechnung geodätische Länge/Breite in Rechts-/Hochwert
        '
        ' Typ :                 Funktion
        '
        ' Argumente :
        '                                       DOUBLEs fuer Übergabe Bin [Grad]: geodätische Breite
        '                                       DOUBLEs fuer Übergabe Lin [Grad]: geodätische Laenge
        '                                       DOUBLEs fuer Übergabe lo [Grad]: Zentralmeridian des Kartensystems
        '                                       Integer fuer Übergabe Proj : Kartenprojektion
        '        INTEGERs fuer Uebergabe ElNr : Nummer des Ellipsoids
        ' Outputs :     DOUBLEs fuer Übergabe x [m]: rechtswert
        '                                       DOUBLEs fuer Übergabe y[m]: Hochwert

        '--------------------------------------------------------------------------

        Dim CONSTell As mgisUTellconst
        Dim FussArgB, bg, beta, bta, NQ, NQF, JBG, RWarg, RWargs As Double
        Dim nug As mgisUTkoeffBG
        Dim zone As Integer ' Streifennummer

        Dim Faktor As Double
        Dim XY As mgisPOINTXY

        ' ============ Ellipsoid definieren  ==========================================

        CONSTell = ellConstDef(EllNr)

        ' ============ Streifennummer bestimmen =======================================

        If Proj = enumCRSprojection.CRSUTM Then ' = GK/UTM Abbildung

            ' === Streifennummer bei UTM auf ganze Zahl gemäss Stellung des 6'-Streifens runden
            zone = Fix((lo + 183) / 6)
            ' The zone number from the line above, times one million, becomes the leading digits
            ' of the easting. For lo = 9, (9 + 183)/6 truncates to zone 32.
            Faktor = 0.9996
        ElseIf Proj = enumCRSprojection.CRSUTMgeneral Then

            ' === Streifennummer bei GK am vorliegenden 3'-Streifen: als ganze Zahl
            zone = Fix(lo / 3)
            ' Three-degree strips: lo = 9 gives zone 3 and an easting of 3 500 000 on the central
            ' meridian.
            Faktor = 1
        ElseIf Proj = enumCRSprojection.CRSossi Then

            ' === Streifennummer == 0 wegen zu kleinem Gebiet
            zone = 0
            ' These branches give zone 0, so only the 500 000 m offset reaches the easting.
            Faktor = 1
        ElseIf Proj = enumCRSprojection.CRScssi Then

            ' === Streifennummer == 0 wegen zu kleinem Gebiet
            zone = 0
            Faktor = 0.9999
        ElseIf Proj = enumCRSprojection.CRSvoel Then

            ' === Streifennummer == 0 wegen zu kleinem Gebiet
            zone = 0
            Faktor = 0.9996
        End If
        ' ============ Geodätische Breite und Länge in Bogenmass gemaess 8.2.28 ==========
        bg = Bin * (PI / 180)
        beta = Lin * (PI / 180)
        lo = lo * (PI / 180)
        ' bta is the longitude difference from the central meridian in radians. lo itself is
        ' overwritten with its radian value.
        bta = beta - lo
        ' NQ is η² = e'²·cos²φ, where EQZ = (a² - b²)/b² comes from ellConstDef.
        NQ = CONSTell.EQZ * Cos(bg) * Cos(bg)

        ' ============ Geodätische Breite der Fusspunkt gemaess 8.2.32 =================
        FussArgB = Atan(Tan(bg) / Cos(Sqrt(1 + NQ) * bta) * ((1 - 3 * Sin(bg) ^ 2) * NQ * bta ^ 4 / 6 + 1))
        ' The same angle is passed for both arguments. Only the K*B terms are used below.
        nug = ellReihko(FussArgB, FussArgB, CONSTell)
        ' JBG is the meridian arc from the equator to the foot-point latitude, from the series
        ' with A0 and the ellReihko terms.
        JBG = CONSTell.A / (1 + CONSTell.N) * (CONSTell.A0 * FussArgB - 0.5 * (nug.K2B - nug.K4B + nug.K6B - nug.K8B))
        ' No false northing is added, so points south of the equator get a negative northing.
        XY.y = Faktor * JBG

        ' ============ Rechts- und Hochwert gemaess 8.2.26f. ============================

        NQF = CONSTell.EQZ * Cos(FussArgB) * Cos(FussArgB)
        RWarg = Tan(bta) * Cos(FussArgB) / Sqrt(1 + NQF) * ((NQF / 6 + 0.1 * bta * bta) * NQ * bta * bta * Cos(FussArgB) ^ 2 + 1)
        RWargs = asinh(RWarg)

        ' C = a²/b from ellConstDef. Zone 32, Faktor 0.9996 and a point 12 345.6 m east of the
        ' meridian give about 32 512 345.6.
        XY.x = RWargs * Faktor * CONSTell.C + zone * 1000000 + 500000

        trafoLB2RH = XY

    End Function
    ''' <summary>
    ''' The parameters are Object and are evaluated late-bound. Y is the easting with the zone
    ''' packed into its millions, and X the northing.
    ''' </summary>
    Function trafoRH2LB(ByVal Y As Object, ByVal X As Object, ByVal Proj As Object, ByVal EllNr As Object) As mgisPOINTLB '
        '--------------------------------------------------------------------------------
        ' Thematik :    Umrechnung Rechts-/Hochwert in geodätische Länge/Breite
        '
        ' Typ :                 Funktion
        '
        ' Argumente :
        '                                       DOUBLEs fuer Übergabe y [m]: Rechtswert
        '                                       DOUBLEs fuer Übergabe x [m]: Hochwert
        '                                       Integer fuer Übergabe Proj : Kartenprojektion
        '        INTEGERs fuer Uebergabe ElNr : Nummer des Ellipsoids
        ' Outputs :    DOUBLEs fuer Übergabe phi [Grad]: geodätische Breite
        '                                       DOUBLEs fuer Übergabe lambda [Grad]: geodätische Laenge
        '                                       DOUBLEs fuer Übergabe lo [Grad]: Zentralmeridian des Kartensystems
        '--------------------------------------------------------------------------

        Dim CONSTell As mgisUTellconst
        Dim FussArgB, Dummy, bg, NQ, YC, dLamR, lamR As Double
        Dim nug As mgisUTkoeffBG
        Dim zone As Integer  'Streifennummer

        Dim Faktor, lo, X0 As Double
        Dim PLB As mgisPOINTLB
        ' ============ Ellipsoid definieren  ==========================================

        CONSTell = ellConstDef(EllNr)

        ' ============ Streifennummer bestimmen =======================================

        zone = Fix(Abs(Y / 1000000))

        ' ============ Rechtswert abhängig vom vorliegenden Kartensystem ==================

        If Proj = enumCRSprojection.CRSUTM Or Proj = enumCRSprojection.CRSUTMgeneral Then
            ' The zone prefix and the 500 000 m offset are removed, so 32 512
            ' 345.6 becomes 12 345.6.
            Y = Y - (zone * 1000000) - 500000
        ElseIf Proj = enumCRSprojection.CRSossi Or Proj = enumCRSprojection.CRScssi Or Proj = enumCRSprojection.CRSvoel Then
            ' Other projections keep the sign and strip whole millions: -1 234 567 becomes -234
            ' 567.
            Y = Sign(Y) * (Abs(Y) - (zone * 1000000))
        End If

        ' === Verzerrung des Systems Proj: Faktor -----------------------------------
        If Proj = enumCRSprojection.CRSUTM Then
            ' This mirrors the forward zone formula: zone 32 gives 32·6 - 183 = 9 degrees.
            lo = zone * 6 - 183
            Faktor = 0.9996
        ElseIf Proj = enumCRSprojection.CRSUTMgeneral Then
            ' Zone 3 gives a central meridian of 9 degrees.
            lo = zone * 3
            Faktor = 1
        ElseIf Proj = enumCRSprojection.CRSossi Then
            lo = 0
            Faktor = 1
        ElseIf Proj = enumCRSprojection.CRScssi Then
            lo = 0
            Faktor = 0.9999
        ElseIf Proj = enumCRSprojection.CRSvoel Then
            lo = 0
            Faktor = 0.9996
        End If

        ' === Umwandeln von Grad in Bogenmass

        lo = lo * (PI / 180)

        ' ============ Geodätische Breite der Fusspunkt gemaess 8.2.50 =================
        X0 = X / Faktor
        ' The first estimate of the foot-point latitude inverts only the leading arc term.
        FussArgB = X0 * (1 + CONSTell.N) / CONSTell.A / CONSTell.A0
        nug = ellReihko(FussArgB, FussArgB, CONSTell)
        ' The K*G terms carry a factor of 32 (for example 48n/32 = 3n/2), so dividing by 32 gives
        ' the usual foot-point series.
        Dummy = FussArgB + (nug.K2G + nug.K4G + nug.K6G + nug.K8G) / 32

        bg = Dummy

        NQ = CONSTell.EQZ * Cos(bg) * Cos(bg)

        ' ============ Geodätische Länge und Breite gemaess 8.2.49 ====================
        YC = Y / (Faktor * CONSTell.C)
        ' dLamR is the longitude difference from the central meridian in radians.
        dLamR = Atan(Sqrt(1 + NQ) / Cos(bg) * Sinh(YC) * (1 - NQ * NQ * YC * YC / 6 - 0.1 * CONSTell.EQZ * YC ^ 4))

        Dummy = Atan(Tan(bg) * Cos(Sqrt(1 + NQ) * dLamR) * (1 - NQ * dLamR ^ 4 / 6))

        lamR = lo + dLamR

        ' ============ Ergebnis in Grad ***********************************************
        PLB.phi = (Dummy) / (PI / 180)
        PLB.lambda = (lamR) / (PI / 180)
        ' The central meridian is returned as well, in degrees.
        PLB.lo = lo / (PI / 180)

        Return PLB

    End Function

    ''' <summary>
    ''' OSGB forward projection. Only the ellipsoid comes from EllNr; origin, false offsets and
    ''' scale are fixed below.
    ''' </summary>
    Function trafoLonLat2OSGB(ByVal Lin As Double, ByVal Bin As Double, ByVal EllNr As Integer) As mgisPOINTXY
        '--------------------------------------------------------------------------------
        ' Thematik :    Umrechnung geodätische Länge/Breite in OSGB Rechts-/Hochwert
        '
        ' Typ :                 Funktion
        '
        ' Argumente :
        '                                       DOUBLEs fuer Übergabe Bin [Grad]: geodätische Breite
        '                                       DOUBLEs fuer Übergabe Lin [Grad]: geodätische Laenge
        ' Outputs :     DOUBLEs fuer Übergabe x [m]: rechtswert
        '                                       DOUBLEs fuer Übergabe y[m]: Hochwert
        '--------------------------------------------------------------------------

        Dim CONSTell As mgisUTellconst      'ellipsoid constants
        Dim phiR, lamR, eta2, NorthSouth, NUE, R As Double
        Dim cosBg, sinBg, cosBg3, cosBg5, slam, slam2, slam3, slam4, slam5, slam6, stBg2, stBg4 As Double
        Dim Ma, Mb, Mc, Md As Double
        Dim termI, termII, termIII, termIIIA, termIV, termV, termVI As Double
        Dim PXY As mgisPOINTXY

        Dim PhiO, LamdaO, FnOSGB, FeOSGB, F0OSGB As Double
        ' ============ Ellipsoid definieren  ==========================================

        CONSTell = ellConstDef(EllNr)

        ' Ellipsoid, although it generally represents Airy 1830.
        F0OSGB = 0.9996012717
        ' PhiO and LamdaO are the origin latitude and longitude in radians, FnOSGB and FeOSGB the
        ' false northing and easting in meters, and F0OSGB the central scale factor.
        PhiO = 0.8552113334772214
        LamdaO = (-0.03490658503988659)
        FnOSGB = -100000.0#
        FeOSGB = 400000.0#

        ' ============ Geodätische Breite und Länge in Bogenmass gemaess 8.2.28 ==========

        phiR = Bin * (PI / 180)
        lamR = Lin * (PI / 180)

        cosBg = Cos(phiR)
        sinBg = Sin(phiR)

        ' NUE and R are the prime vertical and meridional radii, both already scaled by F0OSGB.
        NUE = CONSTell.A * F0OSGB / Sqrt(1.0# - CONSTell.EQ * sinBg * sinBg)
        R = CONSTell.A * F0OSGB * (1 - CONSTell.EQ) / (1.0# - CONSTell.EQ * sinBg * sinBg) ^ 1.5
        ' eta2 is η² = ν/ρ - 1, which the higher-order terms need.
        eta2 = NUE / R - 1
        ' The Ma..Md series give the meridian arc measured from PhiO, so NorthSouth is 0 at the
        ' origin latitude.
        Ma = (1.0# + CONSTell.N + 1.25 * CONSTell.NQ + 1.25 * CONSTell.N * CONSTell.NQ) * (phiR - PhiO)
        Mb = (3.0# * CONSTell.N + 3.0# * CONSTell.N * CONSTell.N + 2.625 * CONSTell.N * CONSTell.NQ) * Sin(phiR - PhiO) * Cos(phiR + PhiO)
        Mc = (1.875 * CONSTell.NQ + 1.875 * CONSTell.N * CONSTell.NQ) * Sin(2.0# * (phiR - PhiO)) * Cos(2.0# * (phiR + PhiO))
        Md = 1.4583333333333333 * CONSTell.N * CONSTell.NQ * Sin(3.0# * (phiR - PhiO)) * Cos(3.0# * (phiR + PhiO))
        NorthSouth = CONSTell.B * F0OSGB * (Ma - Mb + Mc - Md)
        cosBg3 = cosBg * cosBg * cosBg
        cosBg5 = cosBg3 * cosBg * cosBg

        stBg2 = Tan(phiR) * Tan(phiR)
        stBg4 = stBg2 * stBg2

        ' termI is the northing on the central meridian including the false northing.
        termI = NorthSouth + FnOSGB
        termII = NUE / 2.0# * sinBg * cosBg
        termIII = NUE / 24.0# * sinBg * cosBg3 * (5.0# - stBg2 + 9.0# * eta2)
        termIIIA = NUE / 720.0# * sinBg * cosBg5 * (61.0# - 58.0# * stBg2 + stBg4)
        termIV = NUE * cosBg
        termV = NUE / 6.0# * cosBg3 * (NUE / R - stBg2)
        termVI = NUE / 120.0# * cosBg5 * (5.0# - 18.0# * stBg2 + stBg4 + 14.0# * eta2 - 58.0# * stBg2 * eta2)

        ' slam is the longitude difference from LamdaO in radians. Odd powers feed the easting and
        ' even powers the northing.
        slam = lamR - LamdaO
        slam2 = slam * slam
        slam3 = slam2 * slam
        slam4 = slam3 * slam
        slam5 = slam4 * slam
        slam6 = slam5 * slam

        ' The .y field carries the northing and .x the easting.
        PXY.y = termI + termII * slam2 + termIII * slam4 + termIIIA * slam6
        PXY.x = FeOSGB + termIV * slam + termV * slam3 + termVI * slam5

        Return PXY

    End Function

    ''' <summary>
    ''' OSGB inverse projection. Y is the easting and X the northing, both in meters; Object
    ''' parameters are converted on assignment.
    ''' </summary>
    Function trafoOSGB2LonLat(ByVal Y As Object, ByVal X As Object, ByVal EllNr As Object) As mgisPOINTLB
        '--------------------------------------------------------------------------------
        ' Thematik :    Umrechnung OSGB Rechts-/Hochwert in geodätische Länge/Breite
        '
        ' Typ :                 Funktion
        '
        ' Argumente :
        '                                       DOUBLEs fuer Übergabe y [m]: Rechtswert
        '                                       DOUBLEs fuer Übergabe x [m]: Hochwert
        ' Outputs :     DOUBLEs fuer Übergabe phi [Grad]: geodätische Breite
        '                                       DOUBLEs fuer Übergabe lambda [Grad]: geodätische Laenge
        '--------------------------------------------------------------------------
        Dim CONSTell As mgisUTellconst
        Dim phiR, lamR, eta2, NorthSouth, NUE, R, X0, Y0, sec As Double
        Dim cosBg, sinBg, slam, slam2, slam3, slam4, slam5, slam6, slam7, stBg, stBg2, stBg4, stBg6 As Double
        Dim nue3, nue5, nue7 As Double
        Dim Ma, Mb, Mc, Md As Double
        Dim termVII, termVIII, termIX, termX, termXI, termXII, termXIIA As Double
        Dim PLB As mgisPOINTLB

        Dim PhiO, LamdaO, FnOSGB, FeOSGB, F0OSGB As Double


        ' ============ Ellipsoid definieren  ==========================================


        CONSTell = ellConstDef(EllNr)

        ' Ellipsoid, although it generally represents Airy 1830.

        F0OSGB = 0.9996012717
        PhiO = 0.8552113334772214
        LamdaO = (-0.03490658503988659)
        FnOSGB = -100000.0#
        FeOSGB = 400000.0#

        Y0 = Y
        X0 = X

        ' ============ Geodätische Breite iterativ bestimmen =========
        phiR = PhiO
        ' Starting with NorthSouth = 0 makes the first step measure the whole northing from PhiO.
        NorthSouth = 0

        ' The loop repeats while the northing not yet covered by the arc is at least 0.00001 m
        ' either way, so a northing south of the origin or a step that overshoots is iterated too.
        While (Abs(X0 - FnOSGB - NorthSouth) >= 0.00001)
            ' Each pass moves the latitude by the remaining northing divided by a·F0, then
            ' recomputes the arc from PhiO.
            phiR = (X0 - FnOSGB - NorthSouth) / (CONSTell.A * F0OSGB) + phiR
            Ma = (1.0# + CONSTell.N + 1.25 * CONSTell.NQ + 1.25 * CONSTell.N * CONSTell.NQ) * (phiR - PhiO)
            Mb = (3.0# * CONSTell.N + 3.0# * CONSTell.N * CONSTell.N + 2.625 * CONSTell.N * CONSTell.NQ) * Sin(phiR - PhiO) * Cos(phiR + PhiO)
            Mc = (1.875 * CONSTell.NQ + 1.875 * CONSTell.N * CONSTell.NQ) * Sin(2.0# * (phiR - PhiO)) * Cos(2.0# * (phiR + PhiO))
            Md = 1.4583333333333333 * CONSTell.N * CONSTell.NQ * Sin(3.0# * (phiR - PhiO)) * Cos(3.0# * (phiR + PhiO))
            NorthSouth = CONSTell.B * F0OSGB * (Ma - Mb + Mc - Md)
        End While

        cosBg = Cos(phiR)
        sinBg = Sin(phiR)
        NUE = CONSTell.A * F0OSGB / Sqrt(1.0# - CONSTell.EQ * sinBg * sinBg)
        R = CONSTell.A * F0OSGB * (1 - CONSTell.EQ) / (1 - CONSTell.EQ * sinBg * sinBg) ^ 1.5
        eta2 = NUE / R - 1

        stBg = Tan(phiR)
        stBg2 = (stBg * stBg)
        stBg4 = (stBg2 * stBg2)
        stBg6 = (stBg4 * stBg2)
        ' sec is 1/cos of the iterated latitude. Latitudes near ±90 degrees make it unbounded.
        sec = 1 / cosBg
        nue3 = NUE * NUE * NUE
        nue5 = nue3 * NUE * NUE
        nue7 = nue5 * NUE * NUE
        termVII = stBg / (2.0# * R * NUE)
        termVIII = stBg / (24.0# * R * nue3) * (5.0# + 3.0# * stBg2 + eta2 - 9.0# * stBg2 * eta2)
        termIX = stBg / (720.0# * R * nue5) * (61.0# + 90.0# * stBg2 + 45.0# * stBg4)
        termX = sec / NUE
        termXI = sec / (6.0# * nue3) * (NUE / R + 2.0# * stBg2)
        termXII = sec / (120.0# * nue5) * (5.0# + 28.0# * stBg2 + 24.0# * stBg4)
        termXIIA = sec / (5040.0# * nue7) * (61.0# + 662.0# * stBg2 + 1320.0# * stBg4 + 720.0# * stBg6)
        ' Unlike the forward direction, slam here is the easting offset in meters, not an angle.
        slam = (Y0 - FeOSGB)

        slam2 = (slam * slam)
        slam3 = (slam2 * slam)
        slam4 = (slam2 * slam2)
        slam5 = (slam3 * slam2)
        slam6 = (slam4 * slam2)
        slam7 = (slam5 * slam2)

        ' The latitude correction uses even powers of the easting offset, starting from the
        ' iterated latitude.
        phiR = phiR - termVII * slam2 + termVIII * slam4 - termIX * slam6
        ' The longitude is LamdaO plus odd powers of the easting offset, in radians.
        lamR = LamdaO + termX * slam - termXI * slam3 + termXII * slam5 - termXIIA * slam7

        PLB.phi = phiR / (PI / 180)
        PLB.lambda = lamR / (PI / 180)

        Return PLB
    End Function

    ''' <summary>
    ''' Lin is the longitude and Bin the latitude, in east-positive degrees, and ICODE the zone
    ''' code. The longitude is negated inside s83gppc83.
    ''' </summary>
    Function trafoLonLat2StPl(ByVal Lin As Double, ByVal Bin As Double, ByVal ICODE As Integer, ByVal EllNr As Integer) As mgisPOINTXY
        '-------------------------------------------------------------------------------------------
        'NAME: MEN_GPPC83
        'This function is used to convert from Geodetic to State Plane
        'Coordinates for the state plane zone given by ICODE.
        '-------------------------------------------------------------------------------------------
        Dim CONSTell As mgisUTellconst
        Dim LCARHE As mgisUTStPlTab
        Dim CPARM As mgisUTStPlCon
        Dim PXY As mgisPOINTXY

        ' ============ Ellipsoid definieren  ==========================================
        CONSTell = ellConstDef(EllNr)

        ' The whole zone table is rebuilt on every conversion.
        LCARHE = s83tblspc(0)

        ' A zero, unknown or "N" zone code comes back as -999 in both coordinates. The message
        ' text is not passed on from here.
        CPARM = s83gppc83(Bin, Lin, ICODE, LCARHE.IZC, LCARHE.SPCC, LCARHE.UTMC, LCARHE.AP, LCARHE.ZN, CONSTell.A, CONSTell.F, CONSTell.EQ)
        PXY.x = CPARM.EAST
        PXY.y = CPARM.NORTH

        Return PXY
    End Function

    Function trafoStPl2LonLat(ByVal Y As Double, ByVal X As Double, ByVal ICODE As Integer, ByVal EllNr As Integer) As mgisPOINTLB
        '----------------------------------------------------------
        'NAME  MEN_PCGP83
        'This function is used to convert from State Plane Coordinates
        'to Geodetic latitude and longitude for the state plane zone
        'given by ICODE.
        '----------------------------------------------------------

        Dim CONSTell As mgisUTellconst
        Dim EastIn, NorthIn As Double
        Dim CPARM2 As mgisUTStPlCon
        Dim LCARHE As mgisUTStPlTab
        Dim PLB As mgisPOINTLB

        ' ============ Ellipsoid definieren  ==========================================
        CONSTell = ellConstDef(EllNr)

        LCARHE = s83tblspc(0)
        EastIn = Y
        NorthIn = X
        ' This function's (Y, X) order, easting then northing, is swapped into the helper's
        ' (north, east) order.
        CPARM2 = s83pcgp83(NorthIn, EastIn, ICODE, LCARHE.IZC, LCARHE.SPCC, LCARHE.UTMC, LCARHE.AP, LCARHE.ZN, CONSTell.A, CONSTell.F, CONSTell.EQ)

        ' The longitude is returned east-positive in degrees. Failures give -999.
        PLB.lambda = CPARM2.Lon
        PLB.phi = CPARM2.Lat
        Return PLB
    End Function
    ''' <summary>
    ''' Builds the state plane zone table. Rows 1..135 line up across IZC, AP, SPCC and ZN, index 0
    ''' is unused, and the argument is not read.
    ''' </summary>
    Function s83tblspc(ByVal par As Integer) As mgisUTStPlTab
        '     Description of the Variables - Global

        '     Name            Description

        '     SPCC             Location or defining constants
        '                     (See discussion of possible variations)
        '     UTMC             The value of the false easting (X0) which
        '                     is to be assigned to all non-UTM zones.
        '                     Modify values as required by local
        '                     conventions.
        '     IZC              State plane zone code.  May be modified to
        '                     conform to local conventions.
        '     ZN               Zone name

        Dim AP(135) As String
        Dim SPCC(135, 6) As Double
        Dim IZC(135) As Integer
        Dim ZN(135) As String
        Dim UTMC(60) As Double
        Dim I, j As Integer

        IZC(1) = 101
        IZC(2) = 102
        IZC(3) = 5001
        IZC(4) = 5002
        IZC(5) = 5003
        IZC(6) = 5004
        IZC(7) = 5005
        IZC(8) = 5006
        IZC(9) = 5007
        IZC(10) = 5008
        IZC(11) = 5009
        IZC(12) = 5010
        IZC(13) = 201
        IZC(14) = 202
        IZC(15) = 203
        IZC(16) = 301
        IZC(17) = 302
        IZC(18) = 401
        IZC(19) = 402
        IZC(20) = 403
        IZC(21) = 404
        IZC(22) = 405
        IZC(23) = 406
        IZC(24) = 501
        IZC(25) = 502
        IZC(26) = 503
        IZC(27) = 600
        IZC(28) = 700
        IZC(29) = 901
        IZC(30) = 902
        IZC(31) = 903
        IZC(32) = 1001
        IZC(33) = 1002
        IZC(34) = 5101
        IZC(35) = 5102
        IZC(36) = 5103
        IZC(37) = 5104
        IZC(38) = 5105
        IZC(39) = 1101
        IZC(40) = 1102
        IZC(41) = 1103
        IZC(42) = 1201
        IZC(43) = 1202
        IZC(44) = 1301
        IZC(45) = 1302
        IZC(46) = 1401
        IZC(47) = 1402
        IZC(48) = 1501
        IZC(49) = 1502
        IZC(50) = 1601
        IZC(51) = 1602
        IZC(52) = 1701
        IZC(53) = 1702
        IZC(54) = 1703
        IZC(55) = 1801
        IZC(56) = 1802
        IZC(57) = 1900
        IZC(58) = 2001
        IZC(59) = 2002
        IZC(60) = 0
        IZC(61) = 0
        IZC(62) = 0
        IZC(63) = 2111
        IZC(64) = 2112
        IZC(65) = 2113
        IZC(66) = 2201
        IZC(67) = 2202
        IZC(68) = 2203
        IZC(69) = 2301
        IZC(70) = 2302
        IZC(71) = 2401
        IZC(72) = 2402
        IZC(73) = 2403
        IZC(74) = 2500
        IZC(75) = 0
        IZC(76) = 0
        IZC(77) = 2600
        IZC(78) = 0
        IZC(79) = 2701
        IZC(80) = 2702
        IZC(81) = 2703
        IZC(82) = 2800
        IZC(83) = 2900
        IZC(84) = 3001
        IZC(85) = 3002
        IZC(86) = 3003
        IZC(87) = 3101
        IZC(88) = 3102
        IZC(89) = 3103
        IZC(90) = 3104
        IZC(91) = 3200
        IZC(92) = 3301
        IZC(93) = 3302
        IZC(94) = 3401
        IZC(95) = 3402
        IZC(96) = 3501
        IZC(97) = 3502
        IZC(98) = 3601
        IZC(99) = 3602
        IZC(100) = 3701
        IZC(101) = 3702
        IZC(102) = 3800
        IZC(103) = 3900
        IZC(104) = 4001
        IZC(105) = 4002
        IZC(106) = 4100
        IZC(107) = 4201
        IZC(108) = 4202
        IZC(109) = 4203
        IZC(110) = 4204
        IZC(111) = 4205
        IZC(112) = 4301
        IZC(113) = 4302
        IZC(114) = 4303
        IZC(115) = 4400
        IZC(116) = 4501
        IZC(117) = 4502
        IZC(118) = 4601
        IZC(119) = 4602
        IZC(120) = 4701
        IZC(121) = 4702
        IZC(122) = 4801
        IZC(123) = 4802
        IZC(124) = 4803
        IZC(125) = 4901
        IZC(126) = 4902
        IZC(127) = 4903
        IZC(128) = 4904
        IZC(129) = 5200
        IZC(130) = 0
        IZC(131) = 0
        IZC(132) = 5300
        IZC(133) = 5400
        IZC(134) = 1600
        IZC(135) = 5401

        ' AP selects the formula in s83gppc83/s83pcgp83: "T" transverse Mercator, "L" Lambert, "O"
        ' oblique Mercator, "N" no constants.
        AP(1) = "T"
        AP(2) = "T"
        AP(3) = "O"
        AP(4) = "T"
        AP(5) = "T"
        AP(6) = "T"
        AP(7) = "T"
        AP(8) = "T"
        AP(9) = "T"
        AP(10) = "T"
        AP(11) = "T"
        AP(12) = "L"
        AP(13) = "T"
        AP(14) = "T"
        AP(15) = "T"
        AP(16) = "L"
        AP(17) = "L"
        AP(18) = "L"
        AP(19) = "L"
        AP(20) = "L"
        AP(21) = "L"
        AP(22) = "L"
        AP(23) = "L"
        AP(24) = "L"
        AP(25) = "L"
        AP(26) = "L"
        AP(27) = "L"
        AP(28) = "T"
        AP(29) = "T"
        AP(30) = "T"
        AP(31) = "L"
        AP(32) = "T"
        AP(33) = "T"
        AP(34) = "T"
        AP(35) = "T"
        AP(36) = "T"
        AP(37) = "T"
        AP(38) = "T"
        AP(39) = "T"
        AP(40) = "T"
        AP(41) = "T"
        AP(42) = "T"
        AP(43) = "T"
        AP(44) = "T"
        AP(45) = "T"
        AP(46) = "L"
        AP(47) = "L"
        AP(48) = "L"
        AP(49) = "L"
        AP(50) = "L"
        AP(51) = "L"
        AP(52) = "L"
        AP(53) = "L"
        AP(54) = "L"
        AP(55) = "T"
        AP(56) = "T"
        AP(57) = "L"
        AP(58) = "L"
        AP(59) = "L"
        AP(60) = "N"
        AP(61) = "N"
        AP(62) = "N"
        AP(63) = "L"
        AP(64) = "L"
        AP(65) = "L"
        AP(66) = "L"
        AP(67) = "L"
        AP(68) = "L"
        AP(69) = "T"
        AP(70) = "T"
        AP(71) = "T"
        AP(72) = "T"
        AP(73) = "T"
        AP(74) = "L"
        AP(75) = "N"
        AP(76) = "N"
        AP(77) = "L"
        AP(78) = "N"
        AP(79) = "T"
        AP(80) = "T"
        AP(81) = "T"
        AP(82) = "T"
        AP(83) = "T"
        AP(84) = "T"
        AP(85) = "T"
        AP(86) = "T"
        AP(87) = "T"
        AP(88) = "T"
        AP(89) = "T"
        AP(90) = "L"
        AP(91) = "L"
        AP(92) = "L"
        AP(93) = "L"
        AP(94) = "L"
        AP(95) = "L"
        AP(96) = "L"
        AP(97) = "L"
        AP(98) = "L"
        AP(99) = "L"
        AP(100) = "L"
        AP(101) = "L"
        AP(102) = "T"
        AP(103) = "L"
        AP(104) = "L"
        AP(105) = "L"
        AP(106) = "L"
        AP(107) = "L"
        AP(108) = "L"
        AP(109) = "L"
        AP(110) = "L"
        AP(111) = "L"
        AP(112) = "L"
        AP(113) = "L"
        AP(114) = "L"
        AP(115) = "T"
        AP(116) = "L"
        AP(117) = "L"
        AP(118) = "L"
        AP(119) = "L"
        AP(120) = "L"
        AP(121) = "L"
        AP(122) = "L"
        AP(123) = "L"
        AP(124) = "L"
        AP(125) = "T"
        AP(126) = "T"
        AP(127) = "T"
        AP(128) = "T"
        AP(129) = "L"
        AP(130) = "N"
        AP(131) = "N"
        AP(132) = "N"
        AP(133) = "T"
        AP(134) = "L"
        AP(135) = "T"

        ' Unbenutzte Variablen mit Null definieren
        For I = 1 To 135
            ' Every entry starts at 0. Columns that a row does not set, such as column 6 for most
            ' "T" rows, keep that value.
            For j = 1 To 6
                SPCC(I, j) = 0
            Next
        Next

        'Alabama East
        'alabama.zone    0.4751            0.0830      0    0.99996     200000.0         25000.0
        SPCC(1, 1) = s83tinline(85, 50)
        SPCC(1, 2) = 200000#
        SPCC(1, 3) = s83tinline(30, 30)
        SPCC(1, 4) = 25000#
        SPCC(1, 5) = 0#


        'Alabama West
        'alabama.zone    0.4751            0.0830      0    0.99996     600000.0         15000.0
        SPCC(2, 1) = s83tinline(87, 30)
        SPCC(2, 2) = 600000#
        SPCC(2, 3) = 30#
        SPCC(2, 4) = 15000#
        SPCC(2, 5) = 0#

        'ALASKA ZONE 1
        'zone    1.4554                     0.1224     0.9999       5000000.0       -5000000.0    0.785398   .9999      10000.0 57
        SPCC(3, 1) = s83tinline(133, 40)
        SPCC(3, 2) = 5000000#
        SPCC(3, 3) = -5000000#
        ' Atan returns radians, which the oblique branch needs because it does not convert column
        ' 4.
        SPCC(3, 4) = Atan(-0.75)
        SPCC(3, 5) = 57
        SPCC(3, 6) = 10000#

        'ALASKA ZONE 2
        'zone    0.6302                     0.2209     0         500000.0       54        10000.0
        SPCC(4, 1) = 142#
        SPCC(4, 2) = 500000#
        SPCC(4, 3) = 54#
        SPCC(4, 4) = 10000#
        SPCC(4, 5) = 0#

        'ALASKA ZONE 3
        'zone    0.6302                     0.2209     0         500000.0       54        10000.0
        SPCC(5, 1) = 146#
        SPCC(5, 2) = 500000#
        SPCC(5, 3) = 54#
        SPCC(5, 4) = 10000#
        SPCC(5, 5) = 0#

        'ALASKA ZONE 4
        SPCC(6, 1) = 150#
        SPCC(6, 2) = 500000#
        SPCC(6, 3) = 54#
        SPCC(6, 4) = 10000#
        SPCC(6, 5) = 0#

        'ALASKA ZONE 5
        SPCC(7, 1) = 154#
        SPCC(7, 2) = 500000#
        SPCC(7, 3) = 54#
        SPCC(7, 4) = 10000#
        SPCC(7, 5) = 0#

        'ALASKA ZONE 6
        SPCC(8, 1) = 158#
        SPCC(8, 2) = 500000#
        SPCC(8, 3) = 54#
        SPCC(8, 4) = 10000#
        SPCC(8, 5) = 0#

        'ALASKA ZONE 7
        SPCC(9, 1) = 162#
        SPCC(9, 2) = 500000#
        SPCC(9, 3) = 54#
        SPCC(9, 4) = 10000#
        SPCC(9, 5) = 0#

        'ALASKA ZONE 8
        SPCC(10, 1) = 166#
        SPCC(10, 2) = 500000#
        SPCC(10, 3) = 54#
        SPCC(10, 4) = 10000#
        SPCC(10, 5) = 0#

        'ALASKA ZONE 9
        SPCC(11, 1) = 170#
        SPCC(11, 2) = 500000#
        SPCC(11, 3) = 54#
        SPCC(11, 4) = 10000#
        SPCC(11, 5) = 0#

        'ALASKA ZONE 10 'STEOROGRAPHIC
        'stere   1.3508     5.4185       0.9999    1000000.0    0.0                 51.8333333      53.8333333            0.0 0. stere
        SPCC(12, 1) = 176#
        SPCC(12, 2) = 1000000#
        SPCC(12, 3) = 0#
        SPCC(12, 4) = s83tinline(51, 50)
        SPCC(12, 5) = s83tinline(53, 50)
        SPCC(12, 6) = 51

        'ARIZONA EAST
        'zone L   0.6696            0.0814      0    .9999        213360.0       31            15000.0
        SPCC(15, 1) = s83tinline(113, 45)
        SPCC(15, 2) = 213360#
        SPCC(15, 3) = 31#
        SPCC(15, 4) = 15000#
        SPCC(15, 5) = 0#

        'ARIZONA CENTRAL
        'zone L   1.3496        0.0437      0    .9999             213360.0       31            10000.0
        SPCC(14, 1) = s83tinline(111, 55)
        SPCC(14, 2) = 213360#
        SPCC(14, 3) = 31#
        SPCC(14, 4) = 10000#
        SPCC(14, 5) = 0#

        'ARIZONA WEST
        'zone L   0.6696            0.0814      0   .9999             213360.0        31        10000.0
        SPCC(13, 1) = s83tinline(110, 10)
        SPCC(13, 2) = 213360#
        SPCC(13, 3) = 31#
        SPCC(13, 4) = 10000#
        SPCC(13, 5) = 0#

        'ARKANSAS NORTH
        'zone L   1.0611      0.0267            0       1.0           400000.0        0           36  56   36     14   34      20 0. lam11
        SPCC(16, 1) = 92#
        SPCC(16, 2) = 400000#
        SPCC(16, 3) = 0#
        SPCC(16, 4) = s83tinline(34, 56)
        SPCC(16, 5) = s83tinline(36, 14)
        SPCC(16, 6) = s83tinline(34, 20)

        'ARKANSAS SOUTH
        'zone L   1.0611      0.0267            0       1.0           400000.0  400000.0  33 18   34    46   32   40 0. lam11
        SPCC(17, 1) = 92#
        SPCC(17, 2) = 400000#
        SPCC(17, 3) = 400000#
        SPCC(17, 4) = s83tinline(33, 18)
        SPCC(17, 5) = s83tinline(34, 46)
        SPCC(17, 6) = s83tinline(32, 40)

        'CALIFORNIA 1
        'zone L  0.9967            0.0812 2000000.0 0.9999 500000.0       40 41  40    0   39      20 0.
        SPCC(18, 1) = 122#
        SPCC(18, 2) = 2000000#
        SPCC(18, 3) = 500000#
        SPCC(18, 4) = 40#
        SPCC(18, 5) = s83tinline(41, 40)
        SPCC(18, 6) = s83tinline(39, 20)

        'CALIFORNIA 2
        'zone L  0.9967            0.0812 2000000.0 0.9999 500000.0      39 20  39    50   37      40 0.
        SPCC(19, 1) = 122#
        SPCC(19, 2) = 2000000#
        SPCC(19, 3) = 500000#
        SPCC(19, 4) = s83tinline(38, 20)
        SPCC(19, 5) = s83tinline(39, 50)
        SPCC(19, 6) = s83tinline(37, 40)


        'CALIFORNIA 3
        'zone L 0.9967.38      00  38-26 36- 30 2000000.0 0.9999 500000.0      0.9999       104039.002440
        SPCC(20, 1) = 120.5
        SPCC(20, 2) = 2000000#
        SPCC(20, 3) = 500000#
        SPCC(20, 4) = s83tinline(37, 4)
        SPCC(20, 5) = s83tinline(38, 26)
        SPCC(20, 6) = 36.5 '36.30

        'CALIFORNIA 4
        ' zone L .997  36     00   36    15  36.45 2000000.0  .9999 500000.0 0. 1543012.46
        SPCC(21, 1) = 119#
        SPCC(21, 2) = 2000000#
        SPCC(21, 3) = 500000#
        SPCC(21, 4) = 36#
        SPCC(21, 5) = 37.25 '36.45
        SPCC(21, 6) = s83tinline(35, 20)


        'CALIFORNIA 5
        'zone L .9967  34     02   34    28  33.50 2000000.0 .9999 500000.0 .9999 79245.721185
        SPCC(22, 1) = 118#
        SPCC(22, 2) = 2000000#
        SPCC(22, 3) = 500000#
        SPCC(22, 4) = s83tinline(34, 2)
        SPCC(22, 5) = s83tinline(35, 28)
        SPCC(22, 6) = 33.5

        'CALIFORNIA 6
        'zone L .99   32     47   33    53  32   10 2000000.0 .9999 500000.0    0.  210680.426875
        SPCC(23, 1) = 116.25
        SPCC(23, 2) = 2000000#
        SPCC(23, 3) = 500000#
        SPCC(23, 4) = s83tinline(32, 47)
        SPCC(23, 5) = s83tinline(33, 53)
        SPCC(23, 6) = s83tinline(32, 10)

        'COLORADO NORTH
        'zone L 1.0003      0.0822           0     1.0   914401.8289 304800.6096 39 43 40 47 39 20 0. lamco
        SPCC(24, 1) = 105.5
        SPCC(24, 2) = 914401.8289
        SPCC(24, 3) = 304800.6096
        SPCC(24, 4) = s83tinline(39, 43)
        SPCC(24, 5) = s83tinline(40, 47)
        SPCC(24, 6) = s83tinline(39, 20)

        'COLORADO CENTRAL
        'zone  L  1.0003      0.0822           0     1.0   914401.8289 304800.6096 38 27 39 45 37 50 0. lamco
        SPCC(25, 1) = 105.5
        SPCC(25, 2) = 914401.8289
        SPCC(25, 3) = 304800.6096
        SPCC(25, 4) = s83tinline(38, 27)
        SPCC(25, 5) = s83tinline(39, 45)
        SPCC(25, 6) = s83tinline(37, 50)


        'COLORADO SOUTH
        'zone L  1.0003      0.0822           0     1.0   914401.8289 304800.6096 37 14 38 26 36 40 0. lamco
        SPCC(26, 1) = 105.5
        SPCC(26, 2) = 914401.8289
        SPCC(26, 3) = 304800.6096
        SPCC(26, 4) = s83tinline(37, 14)
        SPCC(26, 5) = s83tinline(38, 26)
        SPCC(26, 6) = s83tinline(36, 40)


        'CONNECTICUT
        ' ZONE A   C.0312      0.0416          200000.0  500000.0 38   0      41  12 41 52 40  50 0. lamcc
        SPCC(27, 1) = s83tinline(72, 45)
        SPCC(27, 2) = 304800.6096
        SPCC(27, 3) = 152400.3048
        SPCC(27, 4) = s83tinline(41, 12)
        SPCC(27, 5) = s83tinline(41, 52)
        SPCC(27, 6) = s83tinline(40, 50)

        'DELAWARE
        'ZONE L  1.4111 .1193 0               0.9999  200000.0 200000.0  0.  28   54.   38    20.  0.lampt
        SPCC(28, 1) = s83tinline(75, 25)
        SPCC(28, 2) = 200000#
        SPCC(28, 3) = 38#
        SPCC(28, 4) = 200000#
        SPCC(28, 5) = 0#

        'FLORIDA EAST
        'zone T    .99999   .0818
        SPCC(29, 1) = 81#
        SPCC(29, 2) = 200000#
        SPCC(29, 3) = s83tinline(24, 20)
        SPCC(29, 4) = 17000#
        SPCC(29, 5) = 0

        'FLORIDA WEST
        'zone T .99999   .0818 0.  .999941177 200000 0 24 20 17000 0
        SPCC(30, 1) = 82#
        SPCC(30, 2) = 200000
        SPCC(30, 3) = s83tinline(24, 20)
        SPCC(30, 4) = 17000
        SPCC(30, 5) = 0

        'FLORIDA NORTH
        ' ZONE L C.99999   .0818   0.  .9 29 2 34   28 30      45 0     600000.0 0. lamc2sp
        SPCC(31, 1) = s83tinline(84, 30)
        SPCC(31, 2) = 600000
        SPCC(31, 3) = 0
        SPCC(31, 4) = s83tinline(29, 35)
        SPCC(31, 5) = s83tinline(30, 45)
        SPCC(31, 6) = 29

        'GEORGIA EAST
        'ZONE T C.9999  .074      0 0.9 9999  32    10 30   10000 200000 0
        SPCC(32, 1) = s83tinline(82, 10)
        SPCC(32, 2) = 200000
        SPCC(32, 3) = 30
        SPCC(32, 4) = 10000
        SPCC(32, 5) = 0

        'GEORGIA WEST
        'ZONE T   C.9999 .074      0 0.9 9999  32    10 30   10000 700000 0
        SPCC(33, 1) = s83tinline(84, 10)
        SPCC(33, 2) = 700000
        SPCC(33, 3) = 30
        SPCC(33, 4) = 10000
        SPCC(33, 5) = 0


        'HAWAII 1
        'zone       .9999    .0818          0.  .999966667  500000.0    18   50 20 30 .0 500000.     0 0
        SPCC(34, 1) = s83tinline(155, 30)
        SPCC(34, 2) = 500000
        SPCC(34, 3) = s83tinline(18, 50)
        SPCC(34, 4) = 30000
        SPCC(34, 5) = 0

        'HAWAII 2
        'zone     .9999    .0818          0.  .999966667  500000.0 .20 20 30 .0 500000.     0 0
        SPCC(35, 1) = s83tinline(156, 40)
        SPCC(35, 2) = 500000
        SPCC(35, 3) = s83tinline(20, 20)
        SPCC(35, 4) = 30000
        SPCC(35, 5) = 0

        'HAWAII 3
        'zone     .9999    .0818          0.  .999966667  500000.0    21 10 30 .0 100000.     0 0
        SPCC(36, 1) = 158#
        SPCC(36, 2) = 500000
        SPCC(36, 3) = s83tinline(21, 10)
        SPCC(36, 4) = 100000
        SPCC(36, 5) = 0

        'HAWAII 4
        'zone     .9999    .0818          0.  .999966667  500000.0    21 50 30 .0 100000.     0 0
        SPCC(37, 1) = s83tinline(159, 30)
        SPCC(37, 2) = 500000
        SPCC(37, 3) = s83tinline(21, 50)
        SPCC(37, 4) = 100000
        SPCC(37, 5) = 0

        'HAWAII 5
        'zone     .9999    .0818          0.  .999966667  500000.0    21 40.     0 .0         1.     0 0
        SPCC(38, 1) = s83tinline(160, 10)
        SPCC(38, 2) = 500000
        SPCC(38, 3) = s83tinline(21, 40)
        SPCC(38, 4) = 1
        SPCC(38, 5) = 0

        'IDAHO EAST
        'zone lc         .99947     .0818 0 1.0 200000.0 .1 40 41 40  19000      0
        SPCC(39, 1) = s83tinline(112, 10)
        SPCC(39, 2) = 200000
        SPCC(39, 3) = s83tinline(41, 40)
        SPCC(39, 4) = 19000
        SPCC(39, 5) = 0

        'IDAHO CENTRAL
        'zone lc         .9999473   .0818 0 1.0 500000.0 .1 40 41 40  19000      0
        SPCC(40, 1) = 114#
        SPCC(40, 2) = 500000
        SPCC(40, 3) = s83tinline(41, 40)
        SPCC(40, 4) = 19000
        SPCC(40, 5) = 0


        'IDAHO WEST
        'zone lc         .999333333 .0818 0 1.0 800000.0 .7 40 41 40  19000      0
        SPCC(41, 1) = s83tinline(115, 45)
        SPCC(41, 2) = 800000
        SPCC(41, 3) = s83tinline(41, 40)
        SPCC(41, 4) = 15000
        SPCC(41, 5) = 0


        'ILLINOIS EAST
        'zone T    .9999750 .0818 0  1.0 300000.0  36 40 10000  250000.0      0
        SPCC(42, 1) = s83tinline(88, 20)
        SPCC(42, 2) = 300000
        SPCC(42, 3) = s83tinline(36, 40)
        SPCC(42, 4) = 40000
        SPCC(42, 5) = 0


        'ILLINOIS WEST
        'zone T   .999749992 .0818 700000.0  36 40 17000.0  250000.0        0
        SPCC(43, 1) = s83tinline(90, 10)
        SPCC(43, 2) = 700000
        SPCC(43, 3) = s83tinline(36, 40)
        SPCC(43, 4) = 17000
        SPCC(43, 5) = 0


        'INDIANA EAST
        'zone T   .9999667 .0818 100000.0 250000.0    37.5 30000.0   0
        SPCC(44, 1) = s83tinline(85, 40)
        SPCC(44, 2) = 100000
        SPCC(44, 3) = 37.5
        SPCC(44, 4) = 30000
        SPCC(44, 5) = 250000

        'INDIANA WEST
        'zone T   .9999667 .0818 900000.0 250000.0  37.5 30000.0   0
        SPCC(45, 1) = s83tinline(87, 5)
        SPCC(45, 2) = 900000
        SPCC(45, 3) = 37.5
        SPCC(45, 4) = 30000
        SPCC(45, 5) = 250000


        'IOWA NORTH
        ' ZONE L 1.0002   0     1500000.0       1000000.0 42 4        43 16     41 30 0.
        SPCC(46, 1) = 93.5
        SPCC(46, 2) = 1500000
        SPCC(46, 3) = 1000000
        SPCC(46, 4) = s83tinline(42, 4)
        SPCC(46, 5) = s83tinline(43, 16)
        SPCC(46, 6) = 41.5

        'IOWA SOUTH
        ' ZONE L 1.0002   0      500000.0       0 40       37          41 47 40 0.
        SPCC(47, 1) = 93.5
        SPCC(47, 2) = 500000
        SPCC(47, 3) = 0
        SPCC(47, 4) = s83tinline(40, 37)
        SPCC(47, 5) = s83tinline(41, 47)
        SPCC(47, 6) = 40

        'KANSAS NORTH
        'ZONE L  1.0   0  0     400000.0  38 43     39 47         38 20 0.
        SPCC(48, 1) = 98
        SPCC(48, 2) = 400000
        SPCC(48, 3) = 0
        SPCC(48, 4) = s83tinline(38, 43)
        SPCC(48, 5) = s83tinline(39, 47)
        SPCC(48, 6) = s83tinline(38, 20)


        'KANSAS SOUTH
        'ZONE L  1.0   0  400000.0  400000.0   37 16   38 34      36 40 0.
        SPCC(49, 1) = 98.5
        SPCC(49, 2) = 400000
        SPCC(49, 3) = 400000
        SPCC(49, 4) = s83tinline(37, 16)
        SPCC(49, 5) = s83tinline(38, 34)
        SPCC(49, 6) = s83tinline(36, 40)

        'KENTUCKY NORTH
        ' ZONE L 1.00 0      500000.0           0 37 58      38 58               37 30 0.
        SPCC(50, 1) = s83tinline(84, 15)
        SPCC(50, 2) = 500000
        SPCC(50, 3) = 0
        SPCC(50, 4) = s83tinline(37, 58)
        SPCC(50, 5) = s83tinline(38, 58)
        SPCC(50, 6) = 37.5

        'KENTUCKY SOUTH
        'ZONE L  1.0   0  500000.0  500000.0   36 44    37 56      36 20 0.
        SPCC(51, 1) = s83tinline(85, 45)
        SPCC(51, 2) = 500000
        SPCC(51, 3) = 500000
        SPCC(51, 4) = s83tinline(36, 44)
        SPCC(51, 5) = s83tinline(37, 56)
        SPCC(51, 6) = s83tinline(36, 20)

        'LOUISIANA NORTH
        ' ZONE L 1.0 0     200000.0          0             31 10    32 40     30 30 0.
        SPCC(52, 1) = 92.5
        SPCC(52, 2) = 1000000
        SPCC(52, 3) = 0
        SPCC(52, 4) = s83tinline(31, 10)
        SPCC(52, 5) = s83tinline(32, 40)
        SPCC(52, 6) = 30.5


        'LOUISIANA SOUTH
        'ZONE L  1.0 0  1000000.0  0     29 18        30 42    28 30 0.
        SPCC(53, 1) = s83tinline(91, 20)
        SPCC(53, 2) = 1000000
        SPCC(53, 3) = 0
        SPCC(53, 4) = s83tinline(29, 18)
        SPCC(53, 5) = s83tinline(30, 42)
        SPCC(53, 6) = 28.5

        'LOUISIANA OFF SHORE EXTENSION
        'zone L 1.00 0 1000000.0 
        SPCC(54, 1) = s83tinline(91, 20)
        SPCC(54, 2) = 1000000
        SPCC(54, 3) = 0
        SPCC(54, 4) = s83tinline(26, 10)
        SPCC(54, 5) = s83tinline(27, 50)
        SPCC(54, 6) = 25.5

        'MAINE EAST
        'zone t     .997   .081      0 300000.0      0
        SPCC(55, 1) = 68.5
        SPCC(55, 2) = 300000
        SPCC(55, 3) = s83tinline(43, 40)
        SPCC(55, 4) = 10000
        SPCC(55, 5) = 0


        'MAINE WEST
        'zone t     .999 .0818         0 900000.0 42    50
        SPCC(56, 1) = s83tinline(70, 10)
        SPCC(56, 2) = 900000
        SPCC(56, 3) = s83tinline(42, 50)
        SPCC(56, 4) = 30000
        SPCC(56, 5) = 0

        'MARYLAND
        ' ZONE L 1.   0      400000.0  0 37 40   39 27   38 0 0.
        SPCC(57, 1) = 77
        SPCC(57, 2) = 400000
        SPCC(57, 3) = 0
        SPCC(57, 4) = s83tinline(38, 18)
        SPCC(57, 5) = s83tinline(39, 27)
        SPCC(57, 6) = s83tinline(37, 40)

        'MASSACHUSETTS MAINLAND
        'ZONE L    .9999480348 .0818197222       0 41 43   42 41          41 0     200000.0 750000. 0.
        SPCC(58, 1) = 71.5
        SPCC(58, 2) = 200000
        SPCC(58, 3) = 750000
        SPCC(58, 4) = s83tinline(41, 43)
        SPCC(58, 5) = s83tinline(42, 41)
        SPCC(58, 6) = 41

        'MASSACHUSETTS ISLAND
        'ZONE L  .9999480348 .0818197222 41 00 200000.0 750000.0 41 16.566660000
        SPCC(59, 1) = 70.5
        SPCC(59, 2) = 500000
        SPCC(59, 3) = 0
        SPCC(59, 4) = s83tinline(41, 17)
        SPCC(59, 5) = s83tinline(41, 29)
        SPCC(59, 6) = 41

        'MICHIGAN NORTH
        'zone  L 1.0008 0 8000000.0  0 45 29 47 05 44 47 0 0.   CMU*10**4 PUP(9)=8000000.
        SPCC(63, 1) = 87
        SPCC(63, 2) = 8000000
        SPCC(63, 3) = 0
        SPCC(63, 4) = s83tinline(45, 29)
        SPCC(63, 5) = s83tinline(47, 5)
        SPCC(63, 6) = s83tinline(44, 47)

        'MICHIGAN CENTER
        'ZONE L    C    0.9998824 0.08192412 0.0 6000000.     0. 44 11  45 42  634.87
        SPCC(64, 1) = s83tinline(84, 22)
        SPCC(64, 2) = 6000000
        SPCC(64, 3) = 0
        SPCC(64, 4) = s83tinline(44, 11)
        SPCC(64, 5) = s83tinline(45, 42)
        SPCC(64, 6) = s83tinline(43, 19)

        'MICHIGAN SOUTH
        'ZONE L    C 0.9998824 0.0819241    0.0 4000000.     0. 42  06    43 40  41.5
        SPCC(65, 1) = s83tinline(84, 22)
        SPCC(65, 2) = 4000000
        SPCC(65, 3) = 0
        SPCC(65, 4) = s83tinline(42, 6)
        SPCC(65, 5) = s83tinline(43, 40)
        SPCC(65, 6) = 41.5

        'MINNESOTA NORTH
        'zone C   0.9999  0.0820       0 800000.0 100000. 47 02 48 38 46.5
        SPCC(66, 1) = s83tinline(93, 6)
        SPCC(66, 2) = 800000
        SPCC(66, 3) = 100000
        SPCC(66, 4) = s83tinline(47, 2)
        SPCC(66, 5) = s83tinline(48, 38)
        SPCC(66, 6) = 46.5

        'MINNESOTA CENTER
        'zone C   0.9999  0.0820       0 800000.0 100000. 45 37 47 03 45
        SPCC(67, 1) = s83tinline(94, 15)
        SPCC(67, 2) = 800000
        SPCC(67, 3) = 100000
        SPCC(67, 4) = s83tinline(45, 37)
        SPCC(67, 5) = s83tinline(47, 3)
        SPCC(67, 6) = 45
        'MINNESOTA SOUTH
        'zone C   0.9999  0.0820           0 00 800000. 00. 000  00   43 47 45 13 43.
        SPCC(68, 1) = 94
        SPCC(68, 2) = 800000
        SPCC(68, 3) = 100000
        SPCC(68, 4) = s83tinline(43, 47)
        SPCC(68, 5) = s83tinline(45, 13)
        SPCC(68, 6) = 43

        'MISSISSIPPI EAST

        'zone T C 0.9999333 0.0820 0.0 300000.0  29 30  30010000.  250000.0
        SPCC(69, 1) = s83tinline(88, 50)
        SPCC(69, 2) = 300000
        SPCC(69, 3) = 29.5
        SPCC(69, 4) = 20000
        SPCC(69, 5) = 0


        'MISSISSIPPI WEST
        'zone T C  0.9999333 0.0820 0.0 700000.0  29 30  30010000.  250000.0
        SPCC(70, 1) = s83tinline(90, 20)
        SPCC(70, 2) = 700000
        SPCC(70, 3) = 29.5
        SPCC(70, 4) = 20000
        SPCC(70, 5) = 0


        'MISSOURI EAST
        'ZONE T 0.81.   0.0818      0.0 250000.0  35 50    15000.    0.0

        SPCC(71, 1) = 90.5
        SPCC(71, 2) = 250000
        SPCC(71, 3) = s83tinline(35, 50)
        SPCC(71, 4) = 15000
        SPCC(71, 5) = 0


        'MISSOURI CENTRAL
        'ZONE T 0.9999333 0.0820      0.0 500000.0  35 50    15000.    0.0
        SPCC(72, 1) = 92.5
        SPCC(72, 2) = 500000
        SPCC(72, 3) = s83tinline(35, 50)
        SPCC(72, 4) = 15000
        SPCC(72, 5) = 0


        'MISSOURI WEST
        'ZONE T 0.9999412 0.0820      0 850000.0   36 10 17000.      0.
        SPCC(73, 1) = 94.5
        SPCC(73, 2) = 850000
        SPCC(73, 3) = s83tinline(36, 10)
        SPCC(73, 4) = 17000
        SPCC(73, 5) = 0


        'MONTANA
        'ZONE = 1.00  111  30 600000.               0                          44 15
        SPCC(74, 1) = s83tinline(109, 30)
        SPCC(74, 2) = 600000
        SPCC(74, 3) = 0
        SPCC(74, 4) = 45
        SPCC(74, 5) = 49
        SPCC(74, 6) = s83tinline(44, 15)

        'NEBRASKA
        'zone L 1.       0       500000.0   0   40      43 00         41 30.
        SPCC(77, 1) = 100
        SPCC(77, 2) = 500000
        SPCC(77, 3) = 0
        SPCC(77, 4) = 40
        SPCC(77, 5) = 43
        SPCC(77, 6) = s83tinline(39, 50)

        'NEVADA EAST
        'zone t   0.9999                    0.0822            0  200000.0  34    45.5              30000.0    8000000.0
        SPCC(79, 1) = s83tinline(115, 35)
        SPCC(79, 2) = 200000
        SPCC(79, 3) = 34.75
        SPCC(79, 4) = 10000
        SPCC(79, 5) = 8000000

        'NEVADA CENTRAL
        'zone t   0.9999                    0.0822            0  500000.0  34    45.5              30000.0    6000000.0
        SPCC(80, 1) = s83tinline(116, 40)
        SPCC(80, 2) = 500000
        SPCC(80, 3) = 34.75
        SPCC(80, 4) = 10000
        SPCC(80, 5) = 6000000

        'NEVADA WEST
        'zone t   0.9999                    0.0822            0  800000.0  34    45.5              30000.0    4000000.0
        SPCC(81, 1) = s83tinline(118, 35)
        SPCC(81, 2) = 800000
        SPCC(81, 3) = 34.75
        SPCC(81, 4) = 10000
        SPCC(81, 5) = 4000000

        'NEW HAMPSHIRE
        'zone t   .999966667                 0.0822167      0   300000.0      0            30000.0
        SPCC(82, 1) = s83tinline(71, 40)
        SPCC(82, 2) = 300000
        SPCC(82, 3) = 42.5
        SPCC(82, 4) = 30000
        SPCC(82, 5) = 0

        'NEW JERSEY
        'zone t         .9999750                   0.0817679         0   150000.0   38    50            10000.0          0.0
        SPCC(83, 1) = 74.5
        SPCC(83, 2) = 150000
        SPCC(83, 3) = s83tinline(38, 50)
        SPCC(83, 4) = 10000
        SPCC(83, 5) = 0

        'NEW MEXICO EAST
        'ZONE T     .999473    .0807120      0     165000.0     31        11000.0
        SPCC(84, 1) = s83tinline(104, 20)
        SPCC(84, 2) = 165000
        SPCC(84, 3) = 31
        SPCC(84, 4) = 11000
        SPCC(84, 5) = 0

        'NEW MEXICO CENTRAL
        'ZONE T     .999495    .0807575      0     500000.0     31        10000.0
        SPCC(85, 1) = s83tinline(106, 15)
        SPCC(85, 2) = 500000
        SPCC(85, 3) = 31
        SPCC(85, 4) = 10000
        SPCC(85, 5) = 0
        'NEW MEXICO WEST
        'ZONE T     .999639   .0806948     0           830000.0            31           12000.0
        SPCC(86, 1) = s83tinline(107, 50)
        SPCC(86, 2) = 830000
        SPCC(86, 3) = 31
        SPCC(86, 4) = 12000
        SPCC(86, 5) = 0

        'NEW YORK EAST
        'zone T .99997 0.0818179 0. 500000. 40 00 100000 0.      0
        SPCC(87, 1) = 74.5
        SPCC(87, 2) = 150000
        SPCC(87, 3) = s83tinline(38, 50)
        SPCC(87, 4) = 10000
        SPCC(87, 5) = 0

        'NEW YORK CENTRAL
        'zone T    0.9999375  0.08182 250000.   0.   40   00     20000  .      0
        SPCC(88, 1) = s83tinline(76, 35)
        SPCC(88, 2) = 250000
        SPCC(88, 3) = 40
        SPCC(88, 4) = 16000
        SPCC(88, 5) = 0

        'NEW YORK WEST
        'zone T 0.9999375 .0818170 350000 0  40   00     20000   .0
        SPCC(89, 1) = s83tinline(78, 35)
        SPCC(89, 2) = 350000
        SPCC(89, 3) = 40
        SPCC(89, 4) = 16000
        SPCC(89, 5) = 0

        'NEW YORK LONG ISLAND
        'zone L 1.      0      300000.0  0    40 40     41 02         40 10.
        SPCC(90, 1) = 74
        SPCC(90, 2) = 300000
        SPCC(90, 3) = 0
        SPCC(90, 4) = s83tinline(40, 40)
        SPCC(90, 5) = s83tinline(41, 2)
        SPCC(90, 6) = s83tinline(40, 10)

        'NORTH CAROLINA
        'zone L 0.99995 .0818 609601.22 0 34 20 36 10     33  45 0
        SPCC(91, 1) = 79
        SPCC(91, 2) = 609601.22
        SPCC(91, 3) = 0
        SPCC(91, 4) = s83tinline(34, 20)
        SPCC(91, 5) = s83tinline(36, 10)
        SPCC(91, 6) = 33.75

        'NORTH DAKOTA NORTH
        ' zone L 1.0000796 0.0815 0.0 600000.0  47 26 48 44 47 0. 0.
        SPCC(92, 1) = 100.5
        SPCC(92, 2) = 600000
        SPCC(92, 3) = 0
        SPCC(92, 4) = s83tinline(47, 26)
        SPCC(92, 5) = s83tinline(48, 44)
        SPCC(92, 6) = 47

        'NORTH DAKOTA SOUTH
        'zone L 1.0000841 0.0815 0.0 600000.0 46 11 47  29  40 0 0
        SPCC(93, 1) = 100.5
        SPCC(93, 2) = 600000
        SPCC(93, 3) = 0
        SPCC(93, 4) = s83tinline(46, 11)
        SPCC(93, 5) = s83tinline(47, 29)
        SPCC(93, 6) = s83tinline(45, 40)


        'OHIO NORTH
        'zone L 0.9999734 0.0818 0.0 600000.0  40 26 41 42  39 40 0. for ifgr.eq.1 lam11
        SPCC(94, 1) = 82.5
        SPCC(94, 2) = 600000
        SPCC(94, 3) = 0
        SPCC(94, 4) = s83tinline(40, 26)
        SPCC(94, 5) = s83tinline(41, 42)
        SPCC(94, 6) = s83tinline(39, 40)

        'OHIO SOUTH
        'zone L  0.9999650 0.0818 0.0 600000.0  38  44    40  2     38.8 0. for ifgr.eq.1 lam1
        SPCC(95, 1) = 82.5
        SPCC(95, 2) = 600000
        SPCC(95, 3) = 0
        SPCC(95, 4) = s83tinline(38, 44)
        SPCC(95, 5) = s83tinline(40, 2)
        SPCC(95, 6) = 38

        'OKLAHOMA NORTH
        ' zone L .9999270 .0818330 0.0 600000. 35 34 36 46  35 0 0
        SPCC(96, 1) = 98
        SPCC(96, 2) = 600000
        SPCC(96, 3) = 0
        SPCC(96, 4) = s83tinline(35, 34)
        SPCC(96, 5) = s83tinline(36, 46)
        SPCC(96, 6) = 35


        'OKLAHOMA SOUTH
        '         ZONE=1.000138889  98            0      600000.0 0 33 56  35 14 33 20 0.
        SPCC(97, 1) = 98
        SPCC(97, 2) = 600000
        SPCC(97, 3) = 0
        SPCC(97, 4) = s83tinline(33, 56)
        SPCC(97, 5) = s83tinline(35, 14)
        SPCC(97, 6) = s83tinline(33, 20)


        'OREGON NORTH
        'zone L .9998800 .0818 0 7500000.00 0 44 20 0 46 00 0 43 40 0 0
        SPCC(98, 1) = 120.5
        SPCC(98, 2) = 2500000
        SPCC(98, 3) = 0
        SPCC(98, 4) = s83tinline(44, 20)
        SPCC(98, 5) = 46
        SPCC(98, 6) = s83tinline(43, 40)

        'OREGON SOUTH
        'zone L .9998800 .0818 0 4500000.00 0 42 20 0 44 00 0 42 20 0 0
        SPCC(99, 1) = 120.5
        SPCC(99, 2) = 1500000
        SPCC(99, 3) = 0
        SPCC(99, 4) = s83tinline(42, 20)
        SPCC(99, 5) = 44
        SPCC(99, 6) = s83tinline(41, 40)

        'PENNSYLVANIA NORTH
        'zone L .9999410 .0818 0 600000.0 0 39 20 0 41 20 0 40 10 0 0
        SPCC(100, 1) = s83tinline(77, 45)
        SPCC(100, 2) = 600000
        SPCC(100, 3) = 0
        SPCC(100, 4) = s83tinline(40, 53)
        SPCC(100, 5) = s83tinline(41, 57)
        SPCC(100, 6) = s83tinline(40, 10)

        'PENNSYLVANIA SOUTH
        'zone L .9999370 .0818 0 600000.0 0 40 58 0 1 2 0 39 20 0 0
        SPCC(101, 1) = s83tinline(77, 45)
        SPCC(101, 2) = 600000
        SPCC(101, 3) = 0
        SPCC(101, 4) = s83tinline(39, 56)
        SPCC(101, 5) = s83tinline(40, 58)
        SPCC(101, 6) = s83tinline(39, 20)


        'RHODE ISLAND
        'zone t      .99999938 .0818260      0. 100000. 41 05 160000.        0.
        SPCC(102, 1) = 71.5
        SPCC(102, 2) = 100000
        SPCC(102, 3) = s83tinline(41, 5)
        SPCC(102, 4) = 160000
        SPCC(102, 5) = 0


        'SOUTH CAROLINA
        'zone L .9998335 0.0818 2000000 0
        SPCC(103, 1) = 81
        SPCC(103, 2) = 609600
        SPCC(103, 3) = 0
        SPCC(103, 4) = 32.5
        SPCC(103, 5) = s83tinline(34, 50)
        SPCC(103, 6) = s83tinline(31, 50)

        'SOUTH DAKOTA NORTH
        ' zone L .99999 0.0814 0      600000.0 44 25 45 41     43 50  0.
        SPCC(104, 1) = 100
        SPCC(104, 2) = 600000
        SPCC(104, 3) = 0
        SPCC(104, 4) = s83tinline(44, 25)
        SPCC(104, 5) = s83tinline(45, 41)
        SPCC(104, 6) = s83tinline(43, 50)


        'SOUTH DAKOTA SOUTH
        ' zone L .999933 0.0814 0      600000. 42 50  44  24  42  20 0.
        SPCC(105, 1) = s83tinline(100, 20)
        SPCC(105, 2) = 600000
        SPCC(105, 3) = 0
        SPCC(105, 4) = s83tinline(42, 50)
        SPCC(105, 5) = s83tinline(44, 24)
        SPCC(105, 6) = s83tinline(42, 20)

        'TENNESSEE
        '      PUP(9)=***1.3133518220 0.0813298 0 0.99994  305.19666 600000.
        'ZONE L .99994 .0813 0      600000.  35  15   36 25   34   20   0.
        SPCC(106, 1) = 86
        SPCC(106, 2) = 600000
        SPCC(106, 3) = 0
        SPCC(106, 4) = s83tinline(35, 15)
        SPCC(106, 5) = s83tinline(36, 25)
        SPCC(106, 6) = s83tinline(34, 20)

        'TEXAS NORTH
        'zone L 0.999930 0.0815       0 200000.0 1000000.         34 39    36 11       34  0
        SPCC(107, 1) = 101.5
        SPCC(107, 2) = 200000
        SPCC(107, 3) = 1000000
        SPCC(107, 4) = s83tinline(34, 39)
        SPCC(107, 5) = s83tinline(36, 11)
        SPCC(107, 6) = 34


        'TEXAS NORTH CENTRAL
        'zone L 0.999942683 0.0818120  0  600000.0 2000000.0  32  8    33 58     31 40
        SPCC(108, 1) = 98.5
        SPCC(108, 2) = 600000
        SPCC(108, 3) = 2000000
        SPCC(108, 4) = s83tinline(32, 8)
        SPCC(108, 5) = s83tinline(33, 58)
        SPCC(108, 6) = s83tinline(31, 40)

        'TEXAS CENTRAL
        'zone L                0.999947 0.0817963  0 700000.0   3000000.0  30   7    31 53    29 40
        SPCC(109, 1) = s83tinline(100, 20)
        SPCC(109, 2) = 700000
        SPCC(109, 3) = 3000000
        SPCC(109, 4) = s83tinline(30, 7)
        SPCC(109, 5) = s83tinline(31, 53)
        SPCC(109, 6) = s83tinline(29, 40)
        'TEXAS SOUTH CENTRAL
        'zone L                 0.999950 0.0817807 0   600000.0   4000000.0  28    23  30 17   27   50 0.
        SPCC(110, 1) = 99
        SPCC(110, 2) = 600000
        SPCC(110, 3) = 4000000
        SPCC(110, 4) = s83tinline(28, 23)
        SPCC(110, 5) = s83tinline(30, 17)
        SPCC(110, 6) = s83tinline(27, 50)
        'TEXAS SOUTH
        'zone L                        0.999933333 0.0819236          0            300000.0    5000000.0  26 10  27 50           25 40  0.
        SPCC(111, 1) = 98.5
        SPCC(111, 2) = 300000
        SPCC(111, 3) = 5000000
        SPCC(111, 4) = s83tinline(26, 10)
        SPCC(111, 5) = s83tinline(27, 50)
        SPCC(111, 6) = s83tinline(25, 40)

        'UTAH NORTH
        'zone L .9999472 0.0817 0.0 500000.0 1000000.0 40 43    41 47   40 20 0.
        SPCC(112, 1) = 111.5
        SPCC(112, 2) = 500000
        SPCC(112, 3) = 1000000
        SPCC(112, 4) = s83tinline(40, 43)
        SPCC(112, 5) = s83tinline(41, 47)
        SPCC(112, 6) = s83tinline(40, 20)


        'UTAH CENTRAL
        'zone L 0.9999472 818 .0 500000.0 2000000.  39  01      40 39      38 20  0.
        SPCC(113, 1) = 111.5
        SPCC(113, 2) = 500000
        SPCC(113, 3) = 2000000
        SPCC(113, 4) = s83tinline(39, 1)
        SPCC(113, 5) = s83tinline(40, 39)
        SPCC(113, 6) = s83tinline(38, 20)


        'UTAH SOUTH
        'zone L .9999472 0.0817        .0 500000.0 3000000.0 37 13     38 21    36 40 0.
        SPCC(114, 1) = 111.5
        SPCC(114, 2) = 500000
        SPCC(114, 3) = 3000000
        SPCC(114, 4) = s83tinline(37, 13)
        SPCC(114, 5) = s83tinline(38, 21)
        SPCC(114, 6) = s83tinline(36, 40)


        'VERMONT
        'Zone PT .99996667      .0818    42 30 N 0.0 500000.0 0.0 28000.0
        SPCC(115, 1) = s83tinline(72, 30)
        SPCC(115, 2) = 500000
        SPCC(115, 3) = s83tinline(42, 30)
        SPCC(115, 4) = 28000
        SPCC(115, 5) = 0


        'VIRGINIA NORTH
        'zone L  0.99995810 0.08175    0 3500000.0 2000000.0 38.02   39.12        37 40 0.
        SPCC(116, 1) = 78.5
        SPCC(116, 2) = 3500000
        SPCC(116, 3) = 2000000
        SPCC(116, 4) = s83tinline(38, 2)
        SPCC(116, 5) = s83tinline(39, 12)
        SPCC(116, 6) = s83tinline(37, 40)


        'VIRGINIA SOUTH
        'zone L  0.99995 0.0818 0 3500000.0 1000000.0 36 46        37 58 36 20 0.
        SPCC(117, 1) = 78.5
        SPCC(117, 2) = 3500000
        SPCC(117, 3) = 1000000
        SPCC(117, 4) = s83tinline(36, 46)
        SPCC(117, 5) = s83tinline(37, 58)
        SPCC(117, 6) = s83tinline(36, 20)

        'WASHINGTON NORTH

        'zone L  0.999847 .0818   0 500000.- 47 30  0.  48 44  0.      47  0 0.
        SPCC(118, 1) = s83tinline(120, 50)
        SPCC(118, 2) = 500000
        SPCC(118, 3) = 0
        SPCC(118, 4) = 47.5
        SPCC(118, 5) = s83tinline(48, 44)
        SPCC(118, 6) = 47

        'WASHINGTON SOUTH
        'zone L  0.999875 .0818  0 500000.- 45 50 ) 47 20 ) 45 20
        SPCC(119, 1) = 120.5
        SPCC(119, 2) = 500000
        SPCC(119, 3) = 0
        SPCC(119, 4) = s83tinline(45, 50)
        SPCC(119, 5) = s83tinline(47, 20)
        SPCC(119, 6) = s83tinline(45, 20)

        'WEST VIRGINIA NORTH
        'ZONE L    .99994  .0818        ) 600000.  39 00   40 15   38 30 0
        SPCC(120, 1) = 79.5
        SPCC(120, 2) = 600000
        SPCC(120, 3) = 0
        SPCC(120, 4) = 39
        SPCC(120, 5) = 40.25
        SPCC(120, 6) = 38.5


        'WEST VIRGINIA SOUTH
        'ZONE L     0.99996 0.0825        600000. 0.       37  29  38 53      37 0 0.
        SPCC(121, 1) = 81
        SPCC(121, 2) = 600000
        SPCC(121, 3) = 0
        SPCC(121, 4) = s83tinline(37, 29)
        SPCC(121, 5) = s83tinline(38, 53)
        SPCC(121, 6) = 37

        'WISCONSIN NORTH
        'zone L .9999094 0.08175 0. 600000. 45 34  46 46  45 10
        SPCC(122, 1) = 90
        SPCC(122, 2) = 600000
        SPCC(122, 3) = 0
        SPCC(122, 4) = s83tinline(45, 34)
        SPCC(122, 5) = s83tinline(46, 46)
        SPCC(122, 6) = s83tinline(45, 10)

        'WISCONSIN CENTER
        'ZONE L 0.9999004 0.08184 0. 600000. 44 15   44 15  44 15   5410230.373  0
        SPCC(123, 1) = 90
        SPCC(123, 2) = 600000
        SPCC(123, 3) = 0
        SPCC(123, 4) = s83tinline(44, 15)
        SPCC(123, 5) = 45.5
        SPCC(123, 6) = s83tinline(43, 50)


        'WISCONSIN SOUTH
        'ZONE L  0.9999093 0.08181 0 600000. 42 44  42 44 42 44  0.  0
        SPCC(124, 1) = 90
        SPCC(124, 2) = 600000
        SPCC(124, 3) = 0
        SPCC(124, 4) = s83tinline(42, 44)
        SPCC(124, 5) = s83tinline(44, 4)
        SPCC(124, 6) = 42


        'WYOMING EAST
        'ZONE T  .9999375     .0818    .227      800000.     41 00                 200000.        41  00
        SPCC(125, 1) = s83tinline(105, 10)
        SPCC(125, 2) = 200000
        SPCC(125, 3) = s83tinline(40, 30)
        SPCC(125, 4) = 16000
        SPCC(125, 5) = 0


        'WYOMING EAST CENTRAL
        'ZONE T  .9999375     .0818    .169     1600000.     41 00                 200000.        41  00
        SPCC(126, 1) = s83tinline(107, 20)
        SPCC(126, 2) = 400000
        SPCC(126, 3) = s83tinline(40, 30)
        SPCC(126, 4) = 16000
        SPCC(126, 5) = 100000

        'WyOMING WEST CENTRAL
        'ZONE T  .9999375     .0818    .179      3000000.     41 00                 200000.        41  00
        SPCC(127, 1) = s83tinline(108, 45)
        SPCC(127, 2) = 600000
        SPCC(127, 3) = s83tinline(40, 30)
        SPCC(127, 4) = 16000
        SPCC(127, 5) = 0

        'WyOMING WEST
        'ZONE T  .9999375     .0818    .203      4000000.     41 00                 200000.        41  00
        SPCC(128, 1) = s83tinline(110, 5)
        SPCC(128, 2) = 800000
        SPCC(128, 3) = s83tinline(40, 30)
        SPCC(128, 4) = 16000
        SPCC(128, 5) = 100000

        'Puerto Rico and Virgin Islands
        'zone t      .99999975  .0822712 5000000.        0.  000000.  18      200000.        18
        SPCC(129, 1) = s83tinline(66, 26)
        SPCC(129, 2) = 200000
        SPCC(129, 3) = 200000
        SPCC(129, 4) = s83tinline(18, 2)
        SPCC(129, 5) = s83tinline(18, 26)
        SPCC(129, 6) = s83tinline(17, 50)

        'St. Croix (Virgin Islands)
        'zone t .99999997 0.082208263  500000.0    0.0       0.0         17   40.5       500000.0     1930000.0   48.001371  -1
        SPCC(133, 1) = s83tinline(215, 15)
        SPCC(133, 2) = 100000
        SPCC(133, 3) = s83tinline(13, 30)
        SPCC(133, 4) = 1
        SPCC(133, 5) = 200000

        'Guam
        'ZONE L .999900   13.470513      5000000  RSP1=0.9999    RSP2=0.999900
        'RLON1=90.18333   RLON2=89.75       RLAT0=1.999935999  RLON0=90.0
        'RO1=1.7046E7 A0=1.670881E-5 E1=0.082474048553 -1
        'X0=500000.00771  Y0=0.0  S0=174841.883525
        'E0=-127220.14813
        SPCC(134, 1) = 85.75
        SPCC(134, 2) = 1500000
        SPCC(134, 3) = 1000000
        SPCC(134, 4) = s83tinline(37, 5)
        SPCC(134, 5) = s83tinline(38, 40)
        SPCC(134, 6) = s83tinline(36, 20)

        'ZONE KY1Z  0.08248  0.999967  -171 30      200000           0 ! 13 30
        SPCC(135, 1) = s83tinline(215, 15)
        SPCC(135, 2) = 200000
        SPCC(135, 3) = s83tinline(13, 30)
        SPCC(135, 4) = 1
        SPCC(135, 5) = 100000


        ' utmc = utm zones -177 ... 177
        For I = 1 To 60
            ' UTMC(1) = -177 and UTMC(60) = 177, one central meridian per 6-degree zone.
            UTMC(I) = 6.0# * I - 183
        Next I

        ' zone names
        ZN(1) = "AL E"
        ZN(2) = "AL W"
        ZN(3) = "AK 1"
        ZN(4) = "AK 2"
        ZN(5) = "AK 3"
        ZN(6) = "AK 4"
        ZN(7) = "AK 5"
        ZN(8) = "AK 6"
        ZN(9) = "AK 7"
        ZN(10) = "AK 8"
        ZN(11) = "AK 9"
        ZN(12) = "AK10"
        ZN(13) = "AZ E"
        ZN(14) = "AZ C"
        ZN(15) = "AZ W"
        ZN(16) = "AR N"
        ZN(17) = "AR S"
        ZN(18) = "CA 1"
        ZN(19) = "CA 2"
        ZN(20) = "CA 3"
        ZN(21) = "CA 4"
        ZN(22) = "CA 5"
        ZN(23) = "CA 6"
        ZN(24) = "CO N"
        ZN(25) = "CO C"
        ZN(26) = "CO S"
        ZN(27) = "CT  "
        ZN(28) = "DE  "
        ZN(29) = "FL E"
        ZN(30) = "FL W"
        ZN(31) = "FL N"
        ZN(32) = "GA E"
        ZN(33) = "GA W"
        ZN(34) = "HI 1"
        ZN(35) = "HI 2"
        ZN(36) = "HI 3"
        ZN(37) = "HI 4"
        ZN(38) = "HI 5"
        ZN(39) = "ID E"
        ZN(40) = "ID C"
        ZN(41) = "ID W"
        ZN(42) = "IL E"
        ZN(43) = "IL W"
        ZN(44) = "IN E"
        ZN(45) = "IN W"
        ZN(46) = "IA N"
        ZN(47) = "IA S"
        ZN(48) = "KS N"
        ZN(49) = "KS S"
        ZN(50) = "KY N"
        ZN(51) = "KY S"
        ZN(52) = "LA N"
        ZN(53) = "LA S"
        ZN(54) = "LASH"
        ZN(55) = "ME E"
        ZN(56) = "ME W"
        ZN(57) = "MD  "
        ZN(58) = "MA M"
        ZN(59) = "MA I"
        ZN(60) = "MI N"
        ZN(61) = "MI C"
        ZN(62) = "MI S"
        ZN(63) = "MI N"
        ZN(64) = "MI C"
        ZN(65) = "MI S"
        ZN(66) = "MN N"
        ZN(67) = "MN C"
        ZN(68) = "MN S"
        ZN(69) = "MS E"
        ZN(70) = "MS W"
        ZN(71) = "MO E"
        ZN(72) = "MO C"
        ZN(73) = "MO W"
        ZN(74) = "MT  "
        ZN(75) = "MT  "
        ZN(76) = "MT  "
        ZN(77) = "NE  "
        ZN(78) = "NE  "
        ZN(79) = "NV E"
        ZN(80) = "NV C"
        ZN(81) = "NV W"
        ZN(82) = "NH  "
        ZN(83) = "NJ  "
        ZN(84) = "NM E"
        ZN(85) = "NM C"
        ZN(86) = "NM W"
        ZN(87) = "NY E"
        ZN(88) = "NY C"
        ZN(89) = "NY W"
        ZN(90) = "NY L"
        ZN(91) = "NC  "
        ZN(92) = "ND N"
        ZN(93) = "ND S"
        ZN(94) = "OH N"
        ZN(95) = "OH S"
        ZN(96) = "OK N"
        ZN(97) = "OK S"
        ZN(98) = "OR N"
        ZN(99) = "OR S"
        ZN(100) = "PA N"
        ZN(101) = "PA S"
        ZN(102) = "RI  "
        ZN(103) = "SC  "
        ZN(104) = "SD N"
        ZN(105) = "SD S"
        ZN(106) = "TN  "
        ZN(107) = "TX N"
        ZN(108) = "TXNC"
        ZN(109) = "TX C"
        ZN(110) = "TXSC"
        ZN(111) = "TX S"
        ZN(112) = "UT N"
        ZN(113) = "UT C"
        ZN(114) = "UT S"
        ZN(115) = "VT  "
        ZN(116) = "VA N"
        ZN(117) = "VA S"
        ZN(118) = "WA N"
        ZN(119) = "WA S"
        ZN(120) = "WV N"
        ZN(121) = "WV S"
        ZN(122) = "WI N"
        ZN(123) = "WI C"
        ZN(124) = "WI S"
        ZN(125) = "WY E"
        ZN(126) = "WYEC"
        ZN(127) = "WYWC"
        ZN(128) = "WY W"
        ZN(129) = "PRVI"
        ZN(130) = "VIZ1"
        ZN(131) = "VISX"
        ZN(132) = "AS  "
        ZN(133) = "GU  "
        ZN(134) = "KY1Z"
        ZN(135) = "GU  "

        ' The arrays are stored whole in the structure, so each call hands out a fresh table.
        s83tblspc.IZC = IZC
        s83tblspc.AP = AP
        s83tblspc.SPCC = SPCC
        s83tblspc.UTMC = UTMC
        s83tblspc.ZN = ZN

    End Function

    ''' <summary>
    ''' Degrees plus minutes as decimal degrees: (30, 30) gives 30.5.
    ''' </summary>
    Private Function s83tinline(ByVal X As Double, ByVal Y As Double) As Double
        s83tinline = X + Y / 60
    End Function
    ''' <summary>
    ''' Geodetic to state plane for the zone code ICODE, with latitude and longitude in degrees.
    ''' Failures set mess, -999 values and IZ = 0.
    ''' </summary>
    Function s83gppc83(ByVal lat As Double, ByVal lon As Double, _
                       ByVal ICODE As Integer, ByVal IZC() As Integer, _
                       ByVal SPCC(,) As Double, ByVal UTMC() As Double, _
                       ByVal AP() As String, ByVal ZN() As String, _
                       ByVal A As Double, ByVal F As Double, ByVal EQ As Double) As mgisUTStPlCon
        'CONVERT GEODETIC COORDINATES TO STATE PLANE COORDINATES
        '----------------------------------------------------------------
        '
        '     Variable declaration for input and output arguments and internal calls.
        '
        '     Name      Type       I/O     Description
        '
        '     LAT       R*8         I      GEODETIC LATITUDE OF THE POINT IN DEGREES
        '     LON       R*8         I      GEODETIC LONGITUDE OF THE POINT IN DEGREES
        '     ICODE     I*4         I      NGS ASSIGNED STATEPLANE ZONE CODE
        '                                  0 FOR EMPTY OUTPUT VALUES
        '     NORTH     R*8         O      STATE PLANE NORTH COORDINATE (Y) OF THE POINT
        '     EAST      R*8         O      STATE PLANE EAST COORDINATE (X) OF THE POINT
        '     CONV      R*8         O      CONVERGENCE OF THE MERIDIAN (IN DEGREES) FOR A
        '                                  TRANSVERSE MERCATOR OR LAMBERT PROJECTION
        '     KP        R*8         O      POINT SCALE FACTOR
        '     IZC        I*4  ARRAY   I     TABLE OF STATEPLANE ZONE CODES
        '     SPCC      R*8  ARRAY   I     TABLE OF STATEPLANE ZONE CONSTANTS
        '     UTMC      R*8  ARRAY   I      TABLE OF UTM LONGITUDES
        '     A         R*8        I       SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8        I       FLATTENING OF ELLIPSOID
        '     AP       CH*1  ARRAY   I     TABLE OF ZONE TYPE CODES
        '     ZN       CH*6  ARRAY   I     NGS STATEPLANE ZONE NAMES
        '----------------------------------------------------------------

        Const Convert As Double = 180 / PI
        Dim PHI, LAM, CM, FE, BTA, FIS, FIN, PHIO, FN, GAMC, LONC, LATC As Double
        Dim NZN, I As Integer
        Dim ZNS As String
        Dim LAPRHE As mgisUTlconst
        Dim TPRHE As mgisUTtconst
        Dim SO_ocon As mgisUToconst
        Dim CPRES As mgisUTStPlCon

        PHI = lat / Convert
        ' The longitude is negated so that west counts positive, matching the central meridians in
        ' SPCC column 1. A point at -86 degrees is projected as 86.
        LAM = -lon / Convert

        If ICODE = 0 Then                       'ICODE=0 IF ICODE IS EMPTY
            s83gppc83.mess = "CODE NULL"
            s83gppc83.NORTH = -999
            s83gppc83.EAST = -999
            s83gppc83.CONV = -999
            s83gppc83.KP = -999
            s83gppc83.IZ = 0
            Exit Function
        End If

        ' The search does not stop at the first hit, so the last row with a matching code wins.
        ' Several placeholder rows carry code 0, which is why 0 is rejected before the search.
        NZN = 0
        For I = 1 To 135
            If (IZC(I) = ICODE) Then NZN = I
        Next I
        If NZN = 0 Then
            s83gppc83.mess = "IMPROPER STATE ZONE CODE"
            s83gppc83.NORTH = -999
            s83gppc83.EAST = -999
            s83gppc83.CONV = -999
            s83gppc83.KP = -999
            s83gppc83.IZ = 0
            Exit Function
        End If

        'GET STATE PLANE COORDINATES FOR 'ZN' AS CALCULATED FROM
        'GEODETIC COORDINATES
        If (AP(NZN) = "N") Then
            ' Rows marked "N" have no constants. They end here with the -999 markers and zone
            ' index 0, like the other failures.
            s83gppc83.mess = "THE ZONE CONSTANTS ARE NOT YET AVAILABLE FOR" + ICODE.ToString

            s83gppc83.NORTH = -999
            s83gppc83.EAST = -999
            s83gppc83.CONV = -999
            s83gppc83.KP = -999
            s83gppc83.IZ = 0
            Exit Function

        ElseIf (AP(NZN) = "L") Then            'FOR A LAMBERT PROJECTION
            ' Lambert rows: column 1 is the central meridian (CM), column 2 the false easting (FE)
            ' and column 3 the false northing at the base parallel (NB). Columns 4, 5 and 6 are
            ' the southern and northern standard parallels and the base parallel, all in degrees.
            CM = SPCC(NZN, 1) / Convert      'CONVERT PARAMETERS TO RADIANS
            FE = SPCC(NZN, 2)
            BTA = SPCC(NZN, 3)
            FIS = SPCC(NZN, 4) / Convert
            FIN = SPCC(NZN, 5) / Convert
            PHIO = SPCC(NZN, 6) / Convert
            ZNS = ZN(NZN)

            LAPRHE = s83lconst(BTA, FIS, FIN, PHIO, A, F)

            CPRES = s83lamd1(PHI, LAM, CM, FE, BTA, A, F, LAPRHE.E, LAPRHE.ESQ, LAPRHE.SINFO, LAPRHE.RB, LAPRHE.K)

        ElseIf (AP(NZN) = "T") Then            'FOR A TRANSVERSE MERCATOR PROJECTION
            ' Transverse Mercator rows: column 1 is the central meridian, 2 the false easting, 3
            ' the latitude of origin and 5 the false northing. s83tmgrid receives them as CM, FE
            ' and FN.
            CM = SPCC(NZN, 1) / Convert      'CONVERT PARAMETERS TO RADIANS WHERE NEEDED
            FE = SPCC(NZN, 2)
            PHIO = SPCC(NZN, 3) / Convert
            ' For "T" rows column 4 holds the denominator of the scale reduction, so the scale
            ' factor is 1 - 1/SPCC(,4). A value of 25000 gives 0.99996 and 10000 gives 0.9999.
            BTA = 1.0 - (1.0 / SPCC(NZN, 4))
            FN = SPCC(NZN, 5)
            ZNS = ZN(NZN)
            ' The rows named "HI 5" and "GU  " store 1 in column 4, which would give a scale
            ' factor of 1 - 1/1 = 0. Forcing 1.0 keeps their projection from collapsing to a
            ' point.
            If (ZNS = "HI 5") Or (ZNS = "GU  ") Then BTA = 1.0
            TPRHE = s83tconst(BTA, PHIO, A, F)
            CPRES = s83tmgrid(PHI, LAM, BTA, CM, FE, FN, A, F, TPRHE.EPS, TPRHE.R, TPRHE.A, TPRHE.B, TPRHE.C, TPRHE.SO)

        ElseIf (AP(NZN) = "O") Then            'FOR AN OBLIQUE MERCATOR
            ' Oblique rows: column 1 is the centre longitude, 2 the false easting, 3 the false
            ' northing, 5 the centre latitude in degrees, and 6 a scale denominator read the same
            ' way as in "T" rows.
            LONC = SPCC(NZN, 1) / Convert      'CONVERT PARAMETERS TO RADIANS WHERE NEEDED
            FE = SPCC(NZN, 2)
            FN = SPCC(NZN, 3)
            ' Unlike the other angles in this branch, column 4 is passed on without a
            ' degree-to-radian conversion. "O" rows must therefore store it in radians, as row 3
            ' does with Atan(-0.75).
            GAMC = SPCC(NZN, 4)
            LATC = SPCC(NZN, 5) / Convert
            BTA = 1.0 - (1.0 / SPCC(NZN, 6))
            ZNS = ZN(NZN)

            SO_ocon = s83oconst(LONC, LATC, GAMC, BTA, A, F)

            CPRES = s83skewd(PHI, LAM, GAMC, FN, FE, A, F, SO_ocon.A, SO_ocon.B, SO_ocon.C, SO_ocon.D, SO_ocon.SGO, SO_ocon.CGO, SO_ocon.SGC, SO_ocon.CGC, SO_ocon.XI, SO_ocon.LONO)

        End If

        ' An AP letter other than N, L, T or O would leave CPRES at its defaults, and zeros would
        ' come back marked "done".
        s83gppc83.NORTH = CPRES.NORTH
        s83gppc83.EAST = CPRES.EAST
        'convert convergence angle from radians to degrees
        s83gppc83.CONV = CPRES.CONV * Convert
        s83gppc83.KP = CPRES.KP
        s83gppc83.IZ = NZN                     'STATE ALPHA CODE
        ' This direction fills only NORTH, EAST, CONV and KP. Lat and Lon are zeroed so the caller
        ' cannot mistake them for results.
        s83gppc83.Lat = 0.0#
        s83gppc83.Lon = 0.0#
        s83gppc83.mess = "done"

    End Function
    ''' <summary>
    ''' State plane to geodetic. The same failure markers are set on Lat, Lon, CONV and KP.
    ''' </summary>
    Function s83pcgp83(ByVal NORTH As Double, ByVal EAST As Double, _
                         ByVal ICODE As Integer, ByVal IZC() As Integer, _
                         ByVal SPCC(,) As Double, ByVal UTMC() As Double, _
                         ByVal AP() As String, ByVal ZN() As String, _
                         ByVal A As Double, ByVal F As Double, ByVal EQ As Double) As mgisUTStPlCon

        'CONVERT STATE PLANE COORDINATES TO GEODETIC COORDINATES
        '------------------------------------------------------------
        '
        '     Variable declaration for input and output arguments and internal calls.
        '
        '     Name      Type       I/O     Description
        '
        '     NORTH     R*8        I       STATE PLANE NORTH COORDINATE (Y) OF THE POINT
        '     EAST      R*8        I       STATE PLANE EAST COORDINATE (X)
        '     ICODE     I*4        I       NGS ASSIGNED STATEPLANE ZONE CODE
        '                                  0 FOR EMPTY OUTPUT VALUES
        '     LAT       R*8        O       GEODETIC LATITUDE OF THE POINT IN DEGREES
        '     LON       R*8        O       GEODETIC LONGITUDE OF THE POINT IN DEGREES
        '     CONV      R*8        O       CONVERGENCE OF THE MERIDIAN (IN DEGREES) FOR A
        '                                  TRANSVERSE MERCATOR OR LAMBERT PROJECTION
        '     KP        R*8        O       POINT SCALE FACTOR
        '     IZC        I*4 ARRAY  I      TABLE OF STATEPLANE ZONE CODES
        '     SPCC      R*8 ARRAY  I     TABLE OF STATEPLANE ZONE CONSTANTS
        '     UTMC      R*8 ARRAY  I     TABLE OF UTM LONGITUDES
        '     A         R*8       I       SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8       I       FLATTENING OF ELLIPSOID
        '     AP       CH*1 ARRAY I       TABLE OF ZONE TYPE CODES
        '     ZN       CH*6 ARRAY I        NGS STATEPLANE ZONE NAMES
        '------------------------------------------------------------

        Const Convert As Double = 180 / PI
        Dim NZN, I As Integer
        Dim CM, FE, BTA, FIS, FIN, PHIO, FN, GAMC, LONC, LATC As Double
        Dim ZNS As String
        Dim LAPR As mgisUTlconst
        Dim ERC As mgisUToconst
        Dim TPRH As mgisUTtconpc
        Dim CPRES As mgisUTStPlCon

        NZN = 0
        ' A code of 0 is rejected before the search for the same reason as in s83gppc83: several
        ' placeholder rows hold 0.
        If ICODE = 0 Then
            s83pcgp83.mess = "CODE NULL"
            s83pcgp83.Lat = -999
            s83pcgp83.Lon = -999
            s83pcgp83.CONV = -999
            s83pcgp83.KP = -999
            s83pcgp83.IZ = 0
            Exit Function
        End If

        For I = 1 To 135
            If (IZC(I) = ICODE) Then NZN = I
        Next I
        If NZN = 0 Then
            s83pcgp83.mess = "IMPROPER STATE ZONE CODE"
            s83pcgp83.Lat = -999
            s83pcgp83.Lon = -999
            s83pcgp83.CONV = -999
            s83pcgp83.KP = -999
            s83pcgp83.IZ = 0
            Exit Function
        End If

        If (AP(NZN) = "N") Then
            s83pcgp83.mess = "THE ZONE CONSTANTS ARE NOT YET AVAILABLE FOR" + ICODE.ToString

            s83pcgp83.Lat = -999
            s83pcgp83.Lon = -999
            s83pcgp83.CONV = -999
            s83pcgp83.KP = -999
            s83pcgp83.IZ = 0
            Exit Function

        ElseIf (AP(NZN) = "L") Then            'FOR A LAMBERT PROJECTION
            CM = SPCC(NZN, 1) / Convert      'CONVERT PARAMETERS TO RADIANS WHERE NEEDED
            FE = SPCC(NZN, 2)
            BTA = SPCC(NZN, 3)
            FIS = SPCC(NZN, 4) / Convert
            FIN = SPCC(NZN, 5) / Convert
            PHIO = SPCC(NZN, 6) / Convert
            ZNS = ZN(NZN)

            LAPR = s83lconst(BTA, FIS, FIN, PHIO, A, F)
            CPRES = s83lamr1(NORTH, EAST, CM, FE, BTA, A, F, LAPR.E, LAPR.ESQ, LAPR.SINFO, LAPR.RB, LAPR.K)

        ElseIf (AP(NZN) = "T") Then            'FOR A TRANSVERSE MERCATOR PROJECTION
            CM = SPCC(NZN, 1) / Convert      'CONVERT PARAMETERS TO RADIANS WHERE NEEDED
            FE = SPCC(NZN, 2)
            PHIO = SPCC(NZN, 3) / Convert
            BTA = 1.0 - (1.0 / SPCC(NZN, 4))
            FN = SPCC(NZN, 5)
            ZNS = ZN(NZN)
            ' Same override as in the forward direction: a stored denominator of 1 would otherwise
            ' give a scale factor of 0.
            If (ZNS = "HI 5") Or (ZNS = "GU  ") Then BTA = 1.0
            TPRH = s83tconpc(BTA, PHIO, A, F)
            CPRES = s83tmgeod(NORTH, EAST, BTA, PHIO, CM, FE, FN, A, F, TPRH.EPS, TPRH.R, TPRH.V0, TPRH.V2, TPRH.V4, TPRH.V6, TPRH.SO)

        ElseIf (AP(NZN) = "O") Then            'FOR AN OBLIQUE MERCATOR
            LONC = SPCC(NZN, 1) / Convert
            FE = SPCC(NZN, 2)
            FN = SPCC(NZN, 3)
            GAMC = SPCC(NZN, 4)
            LATC = SPCC(NZN, 5) / Convert
            BTA = 1.0 - (1.0 / SPCC(NZN, 6))
            ZNS = ZN(NZN)

            ERC = s83oconst(LONC, LATC, GAMC, BTA, A, F)
            ' The false easting and false northing columns reach s83skewr swapped into its FN/FE
            ' slots by position, exactly as in the forward call, so both directions agree.
            CPRES = s83skewr(NORTH, EAST, GAMC, FN, FE, A, F, ERC.A, ERC.B, ERC.C, ERC.D, ERC.SGO, ERC.CGO, ERC.SGC, ERC.CGC, ERC.XI, ERC.LONO, ERC.F0, ERC.F2, ERC.F4, ERC.F6)
        End If

        'convert angles from radians to degrees
        s83pcgp83.Lat = CPRES.Lat * Convert
        ' The helpers return west-positive radians. Negating restores the east-positive degrees
        ' that the callers use.
        s83pcgp83.Lon = -CPRES.Lon * Convert
        s83pcgp83.CONV = CPRES.CONV * Convert
        s83pcgp83.KP = CPRES.KP
        s83pcgp83.IZ = NZN
        ' Only Lat, Lon, CONV and KP carry results in this direction.
        s83pcgp83.NORTH = 0.0
        s83pcgp83.EAST = 0.0
        s83pcgp83.mess = "done"

    End Function
    Private Function s83lconst(ByVal NB As Double, ByVal FIS As Double, ByVal FIN As Double, ByVal FIB As Double, ByVal ER As Double, ByVal F As Double) As mgisUTlconst

        'CALCULATE LAMBERT PROJECTION CONSTANTS
        '------------------------------------------------------
        '
        '     Name      Type       I/O           Description
        '
        '     NB        R*8        i     FALSE NORTHING AT THE BASE PARALLEL
        '     FIS       R*8        i     SOUTHERN STANDARD PARALLEL
        '     FIN       R*8        i     NORTHERN STANDARD PARALLEL
        '     FIB       R*8        i     BASE PARALLEL
        '     ER        R*8        i     SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8        i     FLATTENING OF ELLIPSOID
        '     E         R*8        o     FIRST ECCENTRICITY OF ELLIPSOID
        '     ESQ       R*8        o     SQUARE OF FIRST ECCENTRICITY
        '     SINFO     R*8        o     SIN OF THE CENTRAL PARALLEL (CONE CONSTANT)
        '     RB        R*8        o     RADIUS AT THE BASE PARALLEL
        '     K         R*8        o     MAPPING RADIUS CONSTANT
        '     KO        R*8        o     SCALE FACTOR
        '     NO        R*8        o     NORTHING SHIFT
        '     G         R*8        o     CONSTANT FOR QUALITY CONTROL
        '------------------------------------------------------
        Dim LCON As mgisUTlconst
        Dim ESQ, E, SINBG, CBG, SINBA, CBA, SINB, QS, QN, QB, RS, RN, K, RM, RB, Q, RA, CFO, PARA, SO, G As Double

        'first eccentricity: e0**2
        ESQ = F + F - F ^ 2
        E = Sqrt(ESQ)
        SINBG = Sin(FIS)
        CBG = Cos(FIS)
        SINBA = Sin(FIN)
        CBA = Cos(FIN)
        SINB = Sin(FIB)
        QS = s83qinline(E, SINBG)
        QN = s83qinline(E, SINBA)
        QB = s83qinline(E, SINB)
        RS = Sqrt(1.0# - (ESQ * SINBG ^ 2))
        RN = Sqrt(1.0# - (ESQ * SINBA ^ 2))
        ' The cone constant from the two standard parallels: the log of the ratio of the parallel
        ' radii divided by the difference of their isometric latitudes.
        K = Log(RN * CBG / (RS * CBA)) / (QN - QS)

        ' RM is the mapping radius constant and RB the radius of the base parallel on the cone,
        ' both in meters.
        RM = ER * CBG * Exp(QS * K) / (RS * K)

        RB = RM / Exp(QB * K)
        ' K is used as a sine here. The cone constant equals the sine of the central parallel, so
        ' Q is that parallel's isometric latitude.
        Q = s83qinline(E, K)
        RA = RM / Exp(Q * K)
        'map projection constants
        CFO = Sqrt(1.0# - K ^ 2)
        PARA = Sqrt(1.0 - (ESQ * K ^ 2)) * (K / CFO) * RA / ER
        SO = RB + NB - RA
        G = (1.0# - ESQ * K ^ 2) ^ 2 / (2.0# * (ER * PARA) ^ 2) * (1.0# - ESQ)
        LCON.E = E                             'first eccentricity: e0
        LCON.ESQ = ESQ
        ' The field names cross: SINFO receives the cone constant K, while the field K receives
        ' the mapping radius RM. The callers pass them on under those field names.
        LCON.SINFO = K
        LCON.RB = RB
        LCON.K = RM
        LCON.KO = PARA
        LCON.NO = SO
        LCON.G = G            ' constant defined for quality control

        s83lconst = LCON
    End Function

    ''' <summary>
    ''' Isometric latitude for a sine S on an ellipsoid of eccentricity E. S = 0 gives 0, and S must
    ''' stay strictly between -1 and 1, because ±1 makes a logarithm argument 0 or infinite.
    ''' </summary>
    Private Function s83qinline(ByVal E As Double, ByVal S As Double) As Double
        s83qinline = (Log((1.0 + S) / (1.0 - S)) - E * Log((1.0 + E * S) / (1.0 - E * S))) / 2.0
    End Function

    Private Function s83lamd1(ByVal FI As Double, ByVal LAM As Double, ByVal CM As Double, ByVal EO As Double, ByVal NB As Double, ByVal ER As Double, ByVal F As Double, ByVal E As Double, ByVal ESQ As Double, ByVal SINFO As Double, ByVal RB As Double, ByVal K As Double) As mgisUTStPlCon

        'COMPUTE LAMBERT CONFORMAL CONICAL (2 STD PARALLELS) MAP PROJECTION GIVEN
        'GEODETIC COORDINATES
        '------------------------------------------------------------
        '
        '     Name      Type     I/O      Description
        ' FI        R*8     I       GEODETIC LATITUDE IN RADIANS
        ' LAM       R*8     I       GEODETIC LONGITUDE IN RADIANS (WEST POSITIVE)
        ' CM        R*8     I       CENTRAL MERIDIAN IN RADIANS (SAME SIGN AS LAM)
        ' EO        R*8     I       FALSE EASTING
        ' NB        R*8     I       FALSE NORTHING AT THE BASE PARALLEL
        ' ER        R*8     I        SEMI-MAJOR AXIS OF ELLIPSOID
        ' F         R*8     I        FLATTENING OF ELLIPSOID
        ' E         R*8     I        FIRST ECCENTRICITY OF ELLIPSOID
        ' ESQ       R*8     I        SQUARE OF FIRST ECCENTRICITY
        ' SINFO     R*8     I        CONE CONSTANT
        ' RB        R*8     I        RADIUS AT THE BASE PARALLEL
        ' K         R*8     I        MAPPING RADIUS CONSTANT
        '------------------------------------------------------------

        Dim STH, CTH, TH, QT, R, NORTH, EAST, PHIM, KP As Double
        Dim LAC3 As mgisUTStPlCon
        LAC3 = New mgisUTStPlCon

        STH = Sin(FI)
        CTH = Cos(FI)
        ' CM and LAM are both west-positive, so a point east of the central meridian gives a
        ' positive TH and an easting above EO. TH is also returned as the convergence in radians.
        TH = (CM - LAM) * SINFO
        QT = (Log((1.0 + STH) / (1.0 - STH)) - (E * Log((1.0 + (E * STH)) / (1.0 - (E * STH))))) / 2.0
        ' R is the radius of the point's parallel on the developed cone. It shrinks toward the
        ' north as the isometric latitude grows.
        R = K / Exp(SINFO * QT)
        'NORTHING / EASTING   --------------------------------------------------
        NORTH = (NB + RB) - (R * Cos(TH))
        EAST = EO + (R * Sin(TH))
        'point scale factor--------------------------------------------------
        PHIM = Sqrt(1.0 - (ESQ * STH ^ 2.0))
        ' The point scale factor equals 1 on both standard parallels and falls below 1 between
        ' them.
        KP = PHIM * SINFO * R / (ER * CTH)
        LAC3.NORTH = NORTH
        LAC3.EAST = EAST
        LAC3.CONV = TH
        LAC3.KP = KP
        LAC3.IZ = 0
        LAC3.Lat = 0
        LAC3.Lon = 0
        s83lamd1 = LAC3
    End Function

    Private Function s83lamr1(ByVal NORTH As Double, ByVal EAST As Double, ByVal CM As Double, ByVal EO As Double, ByVal NB As Double, ByVal ER As Double, ByVal F As Double, ByVal E As Double, ByVal ESQ As Double, ByVal SINFO As Double, ByVal RB As Double, ByVal K As Double) As mgisUTStPlCon
        '     ************************************************************************
        '
        '     COMPUTE GEODETIC COORDINATES GIVEN LAMBERT CONFORMAL CONICAL
        '     (2 STD PARALLELS) GRID COORDINATES
        '
        '     ************************************************************************

        'north            -  northing or y coordinate
        'east             -  easting or x coordinate
        'cm               -  central meridian
        'eo               -  constant added to easting to avoid negative numbers
        'nb    -  false northing at the base parallel
        'er    -  semi-major axis of the ellipsoid
        'f     -  flattening
        'e     -  first eccentricity
        'esq   -  eccentricity squared
        'sinfo -  cone constant
        'rb    -  radius at the base parallel
        'k     -  mapping radius constant

        Dim LAC3 As mgisUTStPlCon
        Dim FI, LAMR As Double
        Dim TE1, TE2, TE3, BETA, RO, QT, TAN, TAN1, TAN2, TAU, STH, CTH, TH, R, PHIM, KP As Double
        Dim I As Integer
        LAC3 = New mgisUTStPlCon

        E = Sqrt(ESQ)
        ' TE1 is the northing distance from the cone apex down to the point, and TE2 the easting
        ' offset from the central meridian.
        TE1 = RB - NORTH + NB
        TE2 = EAST - EO
        BETA = Atan(TE2 / TE1)

        ' The angle at the apex divided by the cone constant gives the longitude offset,
        ' west-positive like CM.
        LAMR = CM - (BETA / SINFO)

        RO = Sqrt((TE1 * TE1) + (TE2 * TE2))
        ' This inverts R = K / Exp(SINFO * Q) to recover the isometric latitude from the radius
        ' RO.
        QT = Log(K / RO) / SINFO

        TE3 = Exp(QT + QT)

        ' The starting value is tanh(QT), the sine of the latitude on a sphere.
        TAN = (TE3 - 1.0) / (TE3 + 1.0)
        ' Exactly three Newton steps on the sine, with no convergence test. TAN2 is the derivative
        ' of the isometric latitude with respect to the sine.
        For I = 1 To 3
            TAN1 = (Log((1.0 + TAN) / (1.0 - TAN)) - (E * Log((1.0 + (E * TAN)) / (1.0 - (E * TAN))))) / 2.0 - QT
            TAN2 = 1.0 / (1.0 - (TAN * TAN)) - (ESQ / (1.0 - ESQ * TAN * TAN))
            TAN = TAN - (TAN1 / TAN2)
        Next I
        TAU = Asin(TAN)
        FI = TAU                               'RAD

        ' Convergence and scale are recomputed at the solved latitude with the forward formulas of
        ' s83lamd1.
        STH = Sin(FI)
        CTH = Cos(FI)
        TH = (CM - LAMR) * SINFO
        QT = (Log((1.0 + STH) / (1.0 - STH)) - (E * Log((1.0 + (E * STH)) / (1.0 - (E * STH))))) / 2.0
        R = K / Exp(SINFO * QT)
        PHIM = Sqrt(1.0 - (ESQ * STH ^ 2))

        KP = PHIM * SINFO * R / (ER * CTH)
        LAC3.Lat = TAU
        LAC3.Lon = LAMR
        LAC3.CONV = TH
        LAC3.KP = KP
        LAC3.IZ = 0
        LAC3.NORTH = 0
        LAC3.EAST = 0

        s83lamr1 = LAC3

    End Function

    Private Function s83tconst(ByVal SF As Double, ByVal OR_ As Double, ByVal ER As Double, ByVal F As Double) As mgisUTtconst

        'NAME TCONST
        '     COMPUTE CONSTANTS FOR COMPLEX FORM OF TRANSVERSE MERCATOR PROJECTION
        '
        '     Name      Type       I/O     Description
        '
        '     SF        R*8        I       SCALE FACTOR AT ORIGIN
        '     OR        R*8        I       LATITUDE OF ORIGIN IN RADIANS
        '     ER        R*8        I       SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8        I       FLATTENING OF ELLIPSOID
        '     EPS       R*8        O       SECOND ECCENTRICITY SQUARED
        '     R         R*8        O       DOMINANT CONSTANT
        '     A         R*8        O       CONSTANTS IN FOURIER SERIES
        '     B         R*8        O       CONSTANTS IN FOURIER SERIES
        '     C         R*8        O       CONSTANTS IN FOURIER SERIES
        '     U         R*8        O       CONSTANTS IN FOURIER SERIES
        '     V         R*8        O       CONSTANTS IN FOURIER SERIES
        '     W         R*8        O       CONSTANTS IN FOURIER SERIES
        '     SO        R*8        O       ARC LENGTH FROM EQUATOR TO ORIGIN
        '--------------------------------------------------------------------

        Dim CFEAT As mgisUTtconst   ' returned constantlist

        Dim ESQ, D, FD, TOR, E, EPS As Double
        Dim SO As Double
        Dim AP, BB, DLB, U, V, W As Double
        ESQ = F + F - F ^ 2
        EPS = ESQ / (1.0 - ESQ)                ' - SECOND ECCENTRICITY SQUARED
        FD = (1.0 - F) * ER
        ' D is the third flattening (a - b)/(a + b), with b taken as a(1 - f).
        D = (ER - FD) / (ER + FD)
        AP = -1.5 * D + 0.5625 * D ^ 3
        BB = 0.9375 * D ^ 2 - 0.46875 * D ^ 4
        DLB = -35.0 / 48.0 * D ^ 3
        U = 3.0 / 2.0 * D - 27.0 / 32.0 * D ^ 3
        V = 21.0 / 16.0 * D ^ 2 - 55.0 / 32.0 * D ^ 4
        W = 151.0 / 96.0 * D ^ 3
        E = ER * (1.0 - D) * (1.0 - D ^ 2) * (1.0 + 2.25 * D ^ 2 + 3.515625 * D ^ 4)
        ' TOR is the rectifying latitude of the origin. SO, below, is the scaled arc from the
        ' equator to it.
        TOR = OR_ + AP * Sin(2.0 * OR_) + BB * Sin(4.0 * OR_) + DLB * Sin(6.0 * OR_)

        SO = SF * E * TOR

        CFEAT.EPS = EPS
        CFEAT.R = E
        CFEAT.A = AP
        CFEAT.B = BB
        CFEAT.C = DLB
        CFEAT.U = U
        CFEAT.V = V
        CFEAT.W = W
        CFEAT.SO = SO

        ' EPS, R, A, B, C, U, V, W, SO
        s83tconst = CFEAT
    End Function
    Private Function s83tmgrid(ByVal FI As Double, ByVal LAM As Double, ByVal SF As Double, ByVal CM As Double, ByVal FE As Double, ByVal FN As Double, ByVal ER As Double, ByVal F As Double, ByVal EPS As Double, ByVal R As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal SO As Double) As mgisUTStPlCon
        'COMPUTE GRID (PLANE RECTANGULAR CARTESIAN COORD.) GIVEN GEODETIC
        'LATITUDE AND LONGITUDE
        '----------------------------------------------------------
        '
        '     Name      Type       I/O     Description
        '
        '     FI        R*8        I       GEODETIC LATITUDE OF POINT IN RADIANS
        '     LAM       R*8        I       GEODETIC LONGITUDE OF POINT IN RADIANS
        '     SF        R*8        I       SCALE FACTOR AT ORIGIN
        '     CM        R*8        I       CENTRAL MERIDIAN OF PROJECTION IN RADIANS
        '     FE        R*8        I       FALSE EAST IN METERS
        '     FN        R*8        I       FALSE NORTH IN METERS
        '     ER        R*8        I       SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8        I       FLATTENING OF ELLIPSOID
        '     EPS       R*8        I       SECOND ECCENTRICITY SQUARED
        '     R         R*8        I       DOMINANT CONSTANT
        '     A         R*8        I       CONSTANTS IN FOURIER SERIES
        '     B         R*8        I       CONSTANTS IN FOURIER SERIES
        '     C         R*8        I       CONSTANTS IN FOURIER SERIES
        '     SO        R*8        I       ARC LENGTH FROM EQUATOR TO ORIGIN
        '     NORTH     R*8        O       NORTHING OR Y COORDINATE IN METERS
        '     EAST      R*8        O       EASTING OR X COORDINATE IN METERS
        '     CONV      R*8        O       CONVERGENCE OF THE MERIDIAN IN RADIANS
        '     KP        R*8        O       POINT SCALE FACTOR
        ' -------------------------------------------------------------------

        Dim CGRID As mgisUTStPlCon   ' returned constantlist

        Dim ESQ, MS, SINFI, COSFI, TPHISQ, TPHI, W, DLAM, DLASQ, NORTHSOUTH, EPS2 As Double
        Dim AA, BB, E, CC, D, EE, F_, NORTH, EAST, RC, S, T, U, V As Double
        Dim SCONV, KP As Double
        '      ************************************************************
        ESQ = F + F - F ^ 2
        ' MS is the rectifying latitude, built from the Fourier coefficients of s83tconst. Times R
        ' and SF it becomes the scaled meridian arc from the equator.
        MS = FI + (A * Sin(2.0 * FI)) + (B * Sin(4.0 * FI)) + (C * Sin(6.0 * FI))
        NORTHSOUTH = R * MS * SF
        SINFI = Sin(FI)
        COSFI = Cos(FI)
        TPHI = SINFI / COSFI
        TPHISQ = TPHI ^ 2
        EPS2 = EPS * COSFI ^ 2              ' SECOND ECCENTRIC. SQUARED TIMES COS(FI)SQUARED

        ' LAM and CM are both west-positive, so DLAM is positive for points west of the central
        ' meridian.
        DLAM = (LAM - CM) * COSFI
        DLASQ = DLAM * DLAM
        W = SF * ER / Sqrt(1.0 - ESQ * SINFI ^ 2)
        AA = W * TPHI / 2.0
        BB = ((5.0 - TPHISQ) + (EPS2 * (9.0 + (4.0 * EPS2)))) / 12.0
        E = (61.0 + (TPHISQ * (TPHISQ - 58.0)) + (EPS2 * (270.0 - (330.0 * TPHISQ)))) / 360.0
        ' The negative sign turns a west-positive offset into an easting that grows to the east of
        ' the central meridian.
        CC = -W
        D = (1.0 - TPHISQ + EPS2) / 6.0
        EE = (5.0 + TPHISQ * (TPHISQ - 18.0) + EPS2 * (14.0 - 58.0 * TPHISQ)) / 120.0
        F_ = (61.0 - 479.0 * TPHISQ + 179.0 * TPHISQ ^ 2 - TPHISQ ^ 3) / 5040.0

        ' The arc from the equator minus SO plus FN: the latitude of origin on the central
        ' meridian gets the northing FN.
        NORTH = NORTHSOUTH - SO + (AA * DLASQ * (1.0 + (DLASQ * (BB + (E * DLASQ))))) + FN

        EAST = FE + (CC * DLAM * (1.0 + (DLASQ * (D + (DLASQ * (EE + (F_ * DLASQ)))))))

        RC = -TPHI
        S = (1.0 + (3.0 * EPS2) + (2.0 * EPS2 ^ 2)) / 3.0
        T = (2.0 - TPHISQ) / 15.0

        SCONV = RC * DLAM * (1.0 + (DLASQ * (S + (T * DLASQ))))

        U = (1.0 + EPS2) / 2.0
        V = (5.0 - 4.0 * TPHISQ + EPS2 * (9.0 - (24.0 * TPHISQ))) / 12.0

        ' Point scale factor: SF on the central meridian, growing with the square of the longitude
        ' offset.
        KP = SF * (1.0 + (U * DLASQ * (1.0 + (V * DLASQ))))
        CGRID.NORTH = NORTH
        CGRID.EAST = EAST
        CGRID.CONV = SCONV
        CGRID.KP = KP
        CGRID.IZ = 0
        CGRID.Lat = 0
        CGRID.Lon = 0
        s83tmgrid = CGRID

    End Function
    Private Function s83tconpc(ByVal SF As Double, ByVal OR_ As Double, ByVal ER As Double, ByVal F As Double) As mgisUTtconpc

        '-------------------------------------------------------------------
        '
        '       Name      Type       I/O     Description
        '           SF        R*8        I       SCALE FACTOR AT ORIGIN
        '           OR        R*8        I       LATITUDE OF ORIGIN IN RADIANS
        '          ER        R*8        I       SEMI-MAJOR AXIS OF ELLIPSOID
        '           F         R*8        I       FLATTENING OF ELLIPSOID
        '          EPS       R*8        O       SECOND ECCENTRICITY SQUARED
        '          R         R*8        O       DOMINANT CONSTANT
        '           V0        R*8        O       CONSTANTS FOR SERIES FOR COMPUTING FOOTPRINT LATITUDE AS A
        '           V2        R*8        O       FUNCTION OF THE NORTHING
        '           V4        R*8        O       .
        '          V6        R*8        O       .
        '           SO        R*8        O       ARC LENGTH FROM EQUATOR TO ORIGIN
        '
        '     COMPUTE CONSTANTS FOR CONVERSION OF GRID TO EARTH COORDINATES, COMPLEX
        '     FORM OF TRANSVERSE MERCATOR PROJECTION FORMULAS
        '-----------------------------------------------------------------

        ' - constants and temporarylist variables
        Dim CFEAT As mgisUTtconpc   ' returned constantlist

        Dim ESQ, D, FD, E, EPS, D2, D3, D4, U, V, W, X As Double
        Dim V0, V2, V4, V6, X1, Y1, W1, Z1, COSOR, TOR, SO As Double

        ESQ = F + F - F ^ 2
        EPS = ESQ / (1.0 - ESQ)                ' - SECOND ECCENTRICITY SQUARED
        FD = (1.0 - F) * ER
        D = (ER - FD) / (ER + FD)
        D2 = D * D
        D3 = D * D * D

        D4 = D2 * D2
        U = -3.0 * D / 2.0 + 9.0 * D3 / 16.0
        V = 15.0 * D2 / 16.0 - 15.0 * D4 / 32.0
        W = -35.0 * D3 / 48.0
        X = 315.0 * D4 / 512.0
        ' This first V0..V6 set is the series from geodetic to rectifying latitude. It is used
        ' only for TOR and SO below, not returned.
        V0 = 2.0 * (U - 2.0 * V + 3.0 * W - 4.0 * X)
        V2 = 8.0 * (V - 4.0 * W + 10.0 * X)
        V4 = 32.0 * (W - 6.0 * X)
        V6 = 128.0 * X
        ' U, V, W and X are overwritten with the inverse-series coefficients. These second values
        ' are what the structure returns as V0..V6 for the footprint latitude in s83tmgeod.
        U = 3.0 * D / 2.0 - 27.0 * D3 / 32.0
        V = 21.0 * D2 / 16.0 - 55.0 * D4 / 32.0
        W = 151.0 * D3 / 96.0
        X = 1097.0 * D4 / 512.0
        X1 = 2.0 * (U - 2.0 * V + 3.0 * W - 4.0 * X)
        Y1 = 8.0 * (V - 4.0 * W + 10.0 * X)
        W1 = 32.0 * (W - 6.0 * X)
        Z1 = 128.0 * X
        E = ER * (1.0 - D) * (1.0 - D * D) * (1.0 + 2.25 * D * D + 3.515625 * D4)
        COSOR = Cos(OR_)
        TOR = OR_ + Sin(OR_) * COSOR * (V0 + V2 * COSOR * COSOR + V4 * COSOR ^ 4.0 + V6 * COSOR ^ 6.0)

        ' SO already includes the scale factor SF. s83tmgeod adds it back to the northing before
        ' dividing by R*SF.
        SO = SF * E * TOR

        CFEAT.EPS = EPS
        CFEAT.R = E
        CFEAT.V0 = X1
        CFEAT.V2 = Y1
        CFEAT.V4 = W1
        CFEAT.V6 = Z1
        CFEAT.SO = SO

        s83tconpc = CFEAT

    End Function
    Private Function s83tmgeod(ByVal NORTH As Double, ByVal EAST As Double, ByVal SF As Double, ByVal OR_ As Double, ByVal CM As Double, ByVal FE As Double, ByVal FN As Double, ByVal ER As Double, ByVal F As Double, ByVal EPS As Double, ByVal R As Double, ByVal V0 As Double, ByVal V2 As Double, ByVal V4 As Double, ByVal V6 As Double, ByVal SO As Double) As mgisUTStPlCon

        'NAME tmgeod
        '     COMPUTE GEODETIC LAT./LONG. GIVEN GRID COORDINATES
        '---------------------------------------------
        '
        '     Name      Type       I/O     Description
        '
        '     NORTH     R*8        I       NORTHING OR Y COORDINATE IN METERS
        '     EAST      R*8        I       EASTING OR X COORDINATE IN METERS
        '     SF        R*8        I       SCALE FACTOR AT ORIGIN
        '     OR        R*8        I       LATITUDE OF ORIGIN IN RADIANS
        '     CM        R*8        I       CENTRAL MERIDIAN OF PROJECTION IN RADIANS
        '     FE        R*8        I       FALSE EAST IN METERS
        '     FN        R*8        I       FALSE NORTH IN METERS
        '     ER        R*8        I       SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8        I       FLATTENING OF ELLIPSOID
        '     EPS       R*8        I       SECOND ECCENTRICITY SQUARED
        '     R         R*8        I       DOMINANT CONSTANT
        '     V0        R*8        I       CONSTANTS FOR SERIES FOR COMPUTING FOOTPRINT LATITUDE AS A
        '     V2        R*8        I       FUNCTION OF THE NORTHING
        '     V4        R*8        I       .
        '     V6        R*8        I       .
        '     SO        R*8        I       ARC LENGTH FROM EQUATOR TO ORIGIN
        '     LAT       R*8        O       LATITUDE IN RADIANS
        '     LON       R*8        O       LONGITUDE IN RADIANS
        '     CONV      R*8        O       CONVERGENCE OF THE MERIDIAN IN RADIANS
        '     KP        R*8        O       POINT SCALE FACTOR
        ' ********************************************************************
        Dim TMEOUT As mgisUTStPlCon

        Dim ESQ, CONST_, COSOM, FPLAT, SING, CSING, TSING, TSSQ, EPS1, CRC, QX, ALP As Double
        Dim U, DW, V, SU, Cal, USQ, X, LAT, VAQ, LON As Double
        Dim DLP, CDLP, W, SCONV, S, T, K As Double

        ESQ = F + F - F ^ 2
        ' The northing minus the false northing plus SO, divided by R*SF, gives the rectifying
        ' latitude in radians.
        CONST_ = (NORTH - FN + SO) / (R * SF)
        COSOM = Cos(CONST_)
        ' The footprint latitude is the latitude on the central meridian whose arc equals that
        ' northing. It is obtained from a series in its cosine, not by iteration.
        FPLAT = CONST_ + Sin(CONST_) * COSOM * (V0 + V2 * COSOM * COSOM + V4 * COSOM ^ 4.0 + V6 * COSOM ^ 6.0)
        SING = Sin(FPLAT)
        CSING = Cos(FPLAT)
        TSING = SING / CSING
        TSSQ = TSING * TSING
        EPS1 = EPS * CSING * CSING           ' COSINE OF FOOTPRINT LATITUDE, SQUARED
        CRC = ER * SF / Sqrt(1.0 - ESQ * SING * SING)
        ' QX is the easting offset divided by the scaled prime vertical radius, a dimensionless
        ' angle-like quantity that the series below expand in.
        QX = (EAST - FE) / CRC
        ALP = QX * QX
        U = -TSING * (1.0 + EPS1) / 2.0
        DW = -(5.0 + 3.0 * TSSQ + EPS1 * (1.0 - 9.0 * TSSQ) - 4.0 * EPS1 * EPS1) / 12.0
        V = (61.0 + 45.0 * TSSQ * (2.0 + TSSQ) + EPS1 * (46.0 - 252.0 * TSSQ - 60.0 * TSSQ * TSSQ)) / 360.0
        SU = 1.0
        Cal = -(1.0 + TSSQ + TSSQ + EPS1) / 6.0
        USQ = (5.0 + TSSQ * (28.0 + 24.0 * TSSQ) + EPS1 * (6.0 + 8.0 * TSSQ)) / 120.0
        X = -(61.0 + 662.0 * TSSQ + 1320.0 * TSSQ * TSSQ + 720.0 * TSSQ ^ 3.0) / 5040.0

        LAT = FPLAT + U * ALP * (1.0 + ALP * (DW + V * ALP))
        VAQ = SU * QX * (1.0 + ALP * (Cal + ALP * (USQ + X * ALP)))

        ' CM minus the offset, because longitudes here are west-positive: a point east of the
        ' central meridian (QX > 0) gets a smaller west longitude.
        LON = -VAQ / CSING + CM
        '***********************************************************************
        CSING = Cos(LAT)
        DLP = (LON - CM) * CSING
        CDLP = DLP * DLP
        U = -TSING
        V = (1.0 + (3.0 * EPS1) + 2.0 * EPS1 ^ 2) / 3.0
        W = (2.0 - TSSQ) / 15.0
        SCONV = U * DLP * (1.0 + (CDLP * (V + (W * CDLP))))
        S = (1.0 + EPS1) / 2.0
        T = (5.0 - (4.0 * TSSQ) + (EPS1 * (9.0 - (24.0 * TSSQ)))) / 12.0
        K = SF * (1.0 + (S * CDLP * (1.0 + (T * CDLP))))
        TMEOUT.Lat = LAT ' radian
        TMEOUT.Lon = LON  ' radian
        TMEOUT.CONV = SCONV
        TMEOUT.KP = K
        TMEOUT.IZ = 0
        TMEOUT.NORTH = 0
        TMEOUT.EAST = 0
        s83tmgeod = TMEOUT
    End Function
    Private Function s83oconst(ByVal LONC As Double, ByVal LATC As Double, ByVal GAMC As Double, ByVal KC As Double, ByVal ER As Double, ByVal F As Double) As mgisUToconst
        '------------------------------------------------------------
        '     Name      Type       I/O     Description
        '
        '     LONC      R*8        I       LONGITUDE OF PROJECTION CENTER IN RADIANS
        '     LATC      R*8        I       LATITUDE OF PROJECTION CENTER IN RADIANS
        '     GAMC      R*8        I       ANGLE BETWEEN LINE OF PROJECTION CENTER AND THE
        '                                  UP DIRECTION OF THE PROJECT, MEASURED FROM NORTH,
        '                                  CLOCKWISE POSITIVE
        '     KC        R*8        I       SCALE FACTOR ON THE RECTIFIED LINE AT THE PROJECTION
        '                                  CENTER
        '     ER        R*8        I       SEMI-MAJOR AXIS OF ELLIPSOID
        '     F         R*8        I       FLATTENING OF ELLIPSOID
        '     A         R*8        O       CONSTANTS IN THE TRANSFORMATION EQUATIONS
        '     B         R*8        O       CONSTANTS IN THE TRANSFORMATION EQUATIONS
        '     C         R*8        O       CONSTANTS IN THE TRANSFORMATION EQUATIONS
        '     D         R*8        O       CONSTANTS IN THE TRANSFORMATION EQUATIONS
        '     SGO       R*8        O       SINE OF THE AZIMUTH FROM NORTH OF THE RECTIFIED OBLIQUE
        '                                  AXIS, CLOCKWISE POSITIVE
        '     CGO       R*8        O       COSINE OF THE AZIMUTH FROM NORTH OF THE RECTIFIED OBLIQUE
        '                                  AXIS, CLOCKWISE POSITIVE
        '     SGC       R*8        O       SINE OF THE ROTATION ANGLE
        '     CGC       R*8        O       COSINE OF THE ROTATION ANGLE
        '     XI        R*8        O       POINT SCALE FACTOR AT THE PROJECTION CENTER
        '     LONO      R*8        O       RECTIFIED LONGITUDE
        '     F0..F6    R*8        O       SERIES CONSTANTS FOR THE INVERSE LATITUDE
        '------------------------------------------------------------
        'NAME OCONST
        'COMPUTE OBLIQUE MERCATOR CONVERSION CONSTANTS
        '------------------------------------------------------------

        Dim TEC As mgisUToconst
        Dim ESQ, ED, EPS, E2, E4, E6, E8, C2, C4, C6, C8, F0, F2, F4, F6 As Double
        Dim SLATC, CLATC, B, WC, A, QC, C, D, SGC, CGC, SGO, CGO, LONO, XI As Double
        ESQ = F + F - F ^ 2
        ED = Sqrt(ESQ)
        EPS = ESQ / (1.0 - ESQ)
        E2 = ESQ
        E4 = E2 * E2
        E6 = E2 ^ 3
        E8 = E2 ^ 4
        C2 = E2 / 2.0 + 5.0 * E4 / 24.0 + E6 / 12.0 + 13.0 * E8 / 360.0
        C4 = 7.0 * E4 / 48.0 + 29.0 * E6 / 240.0 + 811.0 * E8 / 11520.0
        C6 = 7.0 * E6 / 120.0 + 81.0 * E8 / 1120.0
        C8 = 4279.0 * E8 / 161280.0
        ' F0..F6 are the series coefficients that s83skewr uses to turn conformal latitude back
        ' into geodetic latitude.
        F0 = 2.0 * C2 - 4.0 * C4 + 6.0 * C6 - 8.0 * C8
        F2 = 8.0 * C4 - 32.0 * C6 + 80.0 * C8
        F4 = 32.0 * C6 - 192.0 * C8
        F6 = 128.0 * C8
        SLATC = Sin(LATC)
        CLATC = Cos(LATC)
        B = Sqrt(1.0 + EPS * CLATC ^ 4)
        WC = Sqrt(1.0 - ESQ * SLATC * SLATC)
        A = B * ER * Sqrt(1.0 - ESQ) / (WC * WC)
        QC = s83qinline(ED, SLATC)
        ' C shifts the isometric latitude so that the projection centre lies on the rectified
        ' axis.
        C = acosh(B * Sqrt(1.0 - ESQ) / WC / CLATC) - B * QC
        D = A * KC / B
        SGC = Sin(GAMC)
        CGC = Cos(GAMC)
        ' SGO is the sine of the azimuth of the rectified axis at the centre. GAMC must be in
        ' radians, and CGO becomes NaN if |SGO| exceeds 1.
        SGO = SGC * CLATC * ER / (A * WC)
        CGO = Sqrt(1.0 - SGO * SGO)
        ' LONO is the rectified origin longitude, in the same west-positive sense as LONC.
        LONO = LONC + Asin(SGO * Sinh(B * QC + C) / CGO) / B
        XI = A * KC / ER
        TEC.A = A
        TEC.B = B
        TEC.C = C
        TEC.D = D
        TEC.SGO = SGO
        TEC.CGO = CGO
        TEC.SGC = SGC
        TEC.CGC = CGC
        TEC.XI = XI
        TEC.LONO = LONO
        TEC.F0 = F0
        TEC.F2 = F2
        TEC.F4 = F4
        TEC.F6 = F6
        s83oconst = TEC
    End Function
    Private Function s83skewd(ByVal FI As Double, ByVal LAM As Double, ByVal GAMC As Double, ByVal FN As Double, ByVal FE As Double, ByVal ER As Double, ByVal F As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double, ByVal SGO As Double, ByVal CGO As Double, ByVal SGC As Double, ByVal CGC As Double, ByVal XI As Double, ByVal LONO As Double) As mgisUTStPlCon
        '-----------------------------------------------------------------
        'PURPOSE:
        'COMPUTES OBLIQUE MERCATOR GRID COORDINATES FROM GEODETIC COORDINATES, IN
        'COMPLEX FORM OF PROJECTION.
        '-----------------------------------------------------------------

        ' - constants and temporarylist variables
        Dim CFEAT As mgisUTStPlCon   ' returned constantlist

        Dim ESQ, ET, SIN_PHI, COS_PHI, LAM_e, SDLAM, CDLAM, ES, SES, EC, V, U, NORTH, EAST, ALPHA, R_ As Double
        ESQ = F + F - F ^ 2
        ET = Sqrt(ESQ)                         ' first eccentricity
        SIN_PHI = Sin(FI)
        COS_PHI = Cos(FI)
        ' LAM and LONO are both west-positive. The difference is scaled by B into the rectified
        ' sphere.
        LAM_e = (LAM - LONO) * B               ' LONGITUDE FROM THE RECTIFIED ORIGIN
        SDLAM = Sin(LAM_e)
        CDLAM = Cos(LAM_e)
        ES = (Log((1.0 + SIN_PHI) / (1.0 - SIN_PHI)) - (ET * Log((1.0 + (ET * SIN_PHI)) / (1.0 - (ET * SIN_PHI))))) / 2.0
        SES = Sinh(B * ES + C)
        EC = Cosh(B * ES + C)
        ' V runs along the rectified skew axis and U across it, both in meters after scaling by D.
        V = D * Atan((CGO * SES - SGO * SDLAM) / CDLAM)
        U = D * Log((EC - SGO * SES - CGO * SDLAM) / (EC + SGO * SES + CGO * SDLAM)) / 2.0
        ' This rotates by GAMC into north and east. The caller's argument order puts SPCC column 3
        ' into FN and column 2 into FE.
        NORTH = V * CGC - U * SGC + FN
        EAST = V * SGC + U * CGC + FE
        ALPHA = Atan((SGO - CGO * SDLAM * SES) / (CGO * CDLAM * EC)) - GAMC
        R_ = XI * Sqrt(1.0 - ESQ * SIN_PHI ^ 2) * Cos(V / D) / COS_PHI / CDLAM
        CFEAT.NORTH = NORTH
        CFEAT.EAST = EAST
        CFEAT.CONV = ALPHA
        CFEAT.KP = R_
        CFEAT.IZ = 0
        CFEAT.Lat = 0
        CFEAT.Lon = 0
        s83skewd = CFEAT
    End Function

    Private Function s83skewr(ByVal NORTH As Double, ByVal EAST As Double, ByVal GAMC As Double, ByVal FN As Double, ByVal FE As Double, ByVal ER As Double, ByVal F As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double, ByVal SGO As Double, ByVal CGO As Double, ByVal SGC As Double, ByVal CGC As Double, ByVal XI As Double, ByVal LONO As Double, ByVal F0 As Double, ByVal F2 As Double, ByVal F4 As Double, ByVal F6 As Double) As mgisUTStPlCon
        '-----------------------------------------------------------------------
        'PURPOSE:
        'computes OBLIQUE MERCATOR ELLIPSOID Coordinates given GRID COORDINATES.
        'complex FORM OF PROJECTION.
        '-----------------------------------------------------------------------

        ' - constants and temporarylist variables
        Dim CFEAT As mgisUTStPlCon   ' returned constantlist

        Dim ESQ, ET, TV, TU, SES, EC, SIN_QU, LAM_e, EXPT, CHI, COS_CHI, PHI, LAM As Double
        Dim SIN_PHI, COS_PHI, SDLAM, CDLAM, ES, CONV, SN As Double

        ESQ = F + F - F ^ 2
        ' This undoes the rotation of s83skewd: TV along the skew axis, TU across it.
        TV = SGC * (EAST - FE) + CGC * (NORTH - FN)
        TU = CGC * (EAST - FE) - SGC * (NORTH - FN)
        SES = Sinh(TU / D)
        EC = Cosh(TU / D)
        SIN_QU = Sin(TV / D)

        ' LAM_e here holds a scaled isometric latitude, not a longitude. The name is reused.
        LAM_e = (Log((EC - (SGO * SES) + (CGO * SIN_QU)) / (EC + (SGO * SES) - (CGO * SIN_QU))) / 2.0 - C) / B

        EXPT = Exp(LAM_e)

        ' (e^q - 1)/(e^q + 1) is tanh(q/2), so CHI = 2·atan(tanh(q/2)) is the conformal latitude
        ' belonging to that isometric value.
        CHI = Atan((EXPT - 1.0) / (EXPT + 1.0)) * 2.0
        COS_CHI = Cos(CHI)
        ' The F series from s83oconst takes conformal latitude to geodetic latitude.
        PHI = CHI + (F0 + (F2 * COS_CHI * COS_CHI) + (F4 * COS_CHI ^ 4) + (F6 * COS_CHI ^ 6)) * COS_CHI * Sin(CHI)
        LAM = LONO - Atan((SGO * SIN_QU + CGO * SES) / Cos(TV / D)) / B

        'convergence and point scale factor
        ET = Sqrt(ESQ)
        SIN_PHI = Sin(PHI)
        COS_PHI = Cos(PHI)
        ' LAM_e is reused once more as the scaled longitude difference for the convergence and
        ' scale below.
        LAM_e = (LAM - LONO) * B
        SDLAM = Sin(LAM_e)
        CDLAM = Cos(LAM_e)
        ES = (Log((1.0 + SIN_PHI) / (1.0 - SIN_PHI)) - (ET * Log((1.0 + (ET * SIN_PHI)) / (1.0 - (ET * SIN_PHI))))) / 2.0
        SES = Sinh(B * ES + C)
        EC = Cosh(B * ES + C)
        TV = D * Atan((CGO * SES - SGO * SDLAM) / CDLAM)
        CONV = Atan((SGO - CGO * SDLAM * SES) / (CGO * CDLAM * EC)) - GAMC
        SN = XI * Sqrt(1.0 - ESQ * SIN_PHI ^ 2) * Cos(TV / D) / COS_PHI / CDLAM
        CFEAT.Lat = PHI
        CFEAT.Lon = LAM
        CFEAT.CONV = CONV
        CFEAT.KP = SN
        CFEAT.IZ = 0
        CFEAT.NORTH = 0
        CFEAT.EAST = 0
        s83skewr = CFEAT
    End Function

    ''' <summary>
    ''' Molodensky datum shift. phi and lambda in degrees and H in meters are referred to ellipsoid
    ''' EllNrVon, and the result, in the same units, to EllNrNach.
    ''' </summary>
    Function ellUeberMolode(ByVal lambda As Double, ByVal phi As Double, ByVal H As Double, ByVal EllNrVon As Integer, ByVal EllNrNach As Integer) As mgisPOINTLB
        ' Datumsübergang nach Molodenski
        Dim phiR, lamR, Hoehe, dA, dF, E2, Mr, Nr, W, fB, fL, gB, gH, dPhi, dLam, dH As Double
        Dim ellVon, ellNach As mgisUTellconst
        Dim par As mgisUTparMolode
        Dim PLB As mgisPOINTLB

        ' If neither datum is WGS84, ellueberPar shows a message and returns a zero shift. The
        ' ellipsoid change (dA, dF) below still applies.
        par = ellueberPar(EllNrVon, EllNrNach)
        ellVon = ellConstDef(EllNrVon)
        ellNach = ellConstDef(EllNrNach)
        phiR = phi * (PI / 180)
        lamR = lambda * (PI / 180)
        Hoehe = H
        dA = ellNach.A - ellVon.A
        dF = (ellNach.A - ellNach.B) / ellNach.A - (ellVon.A - ellVon.B) / ellVon.A
        ' The radii of curvature and the eccentricity are taken from the source ellipsoid.
        E2 = (ellVon.A * ellVon.A - ellVon.B * ellVon.B) / (ellVon.A * ellVon.A)
        W = Sqrt(1 - E2 * Sin(phiR) * Sin(phiR))
        Mr = ellVon.A * (1 - E2) / W ^ 3
        Nr = ellVon.A / W
        fB = 1 / (Mr + Hoehe)
        fL = 1 / ((Nr + Hoehe) * Cos(phiR))
        ' gB and gH carry the effect of the axis and flattening change. The translation enters in
        ' dPhi, dLam and dH.
        gB = dA / ellVon.A * (Nr * E2 * Sin(phiR) * Cos(phiR)) + dF * (Mr / ellVon.B * ellVon.A + Nr / ellVon.A * ellVon.B) * Sin(phiR) * Cos(phiR)
        gH = -dA * ellVon.A / Nr + dF * ellVon.B / ellVon.A * Nr * Sin(phiR) * Sin(phiR)
        dPhi = fB * (-par.MdX * Sin(phiR) * Cos(lamR) - par.MdY * Sin(phiR) * Sin(lamR) + par.MdZ * Cos(phiR) + gB)
        dLam = fL * (-par.MdX * Sin(lamR) + par.MdY * Cos(lamR))
        dH = par.MdX * Cos(phiR) * Cos(lamR) + par.MdY * Cos(phiR) * Sin(lamR) + par.MdZ * Sin(phiR) + gH
        PLB.phi = (phiR + dPhi) / (PI / 180)
        PLB.lambda = (lamR + dLam) / (PI / 180)
        ' The returned height includes dH, so a start value of 0 yields the height change alone.
        PLB.H = Hoehe + dH
        Return PLB
    End Function

    Function ellConstDef(ByVal EllNr As Integer) As mgisUTellconst
        ' Ellipsoidkonstanten
        Dim ellA(7) As Double
        Dim ellB(7) As Double
        Dim ell As mgisUTellconst

        ' Index 0 is unused. An EllNr of 0 yields zero axes and NaN constants, and values above 7
        ' raise an index error.
        ellA(1) = 6378137.0#
        ellA(2) = 6377397.155
        ellA(3) = 6378388.0#
        ellA(4) = 6378137.0#
        ellA(5) = 6378245.0#
        ellA(6) = 6377563.396
        ellA(7) = 6378137.0#
        ellB(1) = 6356752.314
        ellB(2) = 6356078.963
        ellB(3) = 6356911.946
        ellB(4) = 6356752.314
        ellB(5) = 6356863.019
        ellB(6) = 6356256.91
        ellB(7) = 6356752.314
        ' Entries 1, 4 and 7 hold identical axes. Entry 1 is the WGS84 datum named in ellueberPar.
        ell.A = ellA(EllNr)
        ell.B = ellB(EllNr)
        ' C = a²/b, F the flattening, N the third flattening, EQ and EQZ the first and second
        ' eccentricity squared. With a = 6378137 and b = 6356752.314, F ≈ 0.0033528 and EQ ≈
        ' 0.0066944.
        ell.C = ell.A * ell.A / ell.B
        ell.F = (ell.A - ell.B) / ell.A
        ell.N = (ell.A - ell.B) / (ell.A + ell.B)
        ell.H = ell.A * ell.A - ell.B * ell.B
        ell.EQ = ell.H / ell.A / ell.A
        ell.EQZ = ell.H / ell.B / ell.B
        ell.NQ = ell.N * ell.N
        ' A0..A8 are the meridian arc series coefficients in powers of N used by trafoLB2RH and
        ' ellReihko.
        ell.A0 = 1 + ell.NQ / 4 + ell.NQ * ell.NQ / 64
        ell.A2 = 3 * ell.N * (1 - ell.NQ / 8)
        ell.A4 = ell.NQ * 15 / 8 * (1 - ell.NQ / 4)
        ell.A6 = 35 / 24 * ell.NQ * ell.N
        ell.A8 = 315 / 256 * ell.NQ * ell.NQ
        Return ell
    End Function

    ''' <summary>
    ''' GB drives the meridian arc terms (K*B) and BS the foot-point terms (K*G). Callers pass the
    ''' same angle for both.
    ''' </summary>
    Function ellReihko(ByVal GB As Double, ByVal BS As Double, ByVal ellk As mgisUTellconst) As mgisUTkoeffBG
        ' Reihenkoeffizienten für Meridianbogen und Fusspunktbreite
        Return New mgisUTkoeffBG With { _
            .K2B = ellk.A2 * Sin(2 * GB), _
            .K4B = ellk.A4 * Sin(4 * GB), _
            .K6B = ellk.A6 * Sin(6 * GB), _
            .K8B = ellk.A8 * Sin(8 * GB), _
            .K2G = (48 - 27 * ellk.NQ) * ellk.N * Sin(2 * BS), _
            .K4G = (42 - 55 * ellk.NQ) * ellk.NQ * Sin(4 * BS), _
            .K6G = 151 / 3 * ellk.NQ * ellk.N * Sin(6 * BS), _
            .K8G = 1097 / 16 * ellk.NQ * ellk.NQ * Sin(8 * BS)}
    End Function

    Function ellueberPar(ByVal EllNrVon As Integer, ByVal EllNrNach As Integer) As mgisUTparMolode
        ' Verschiebungsparameter von/nach WGS84
        Dim dX(), dY(), dZ() As Double
        Dim par As mgisUTparMolode

        ' Shifts exist only relative to WGS84 (datum 1). For any other pair, a zero shift is
        ' returned after the message.
        If Not (EllNrVon = 1 Or EllNrNach = 1) Then
            MsgBox("Either From or To Datum must be WGS84 (enumCRSdatum.CRSwgs84 i.e. No.1)! Datum Shift Parameters set to Zero.", MsgBoxStyle.Exclamation, "Error in ellueberpar.")
            par.MdX = 0
            par.MdY = 0
            par.MdZ = 0
            Return par
        Else
            ' The arrays are indexed by datum number minus 1. Datums 1, 4 and 7 have a zero shift.
            dX = New Double() {0, -633, 87, 0, -23, -375, 0}
            dY = New Double() {0, -26, 96, 0, 125, 111, 0}
            dZ = New Double() {0, -451, 120, 0, 84, -431, 0}
            If EllNrVon = 1 Then
                ' From WGS84 the stored values apply as they are.
                par.MdX = dX(EllNrNach - 1)
                par.MdY = dY(EllNrNach - 1)
                par.MdZ = dZ(EllNrNach - 1)
            ElseIf EllNrNach = 1 Then
                ' Toward WGS84 the same values apply with the opposite sign.
                par.MdX = -1 * dX(EllNrVon - 1)
                par.MdY = -1 * dY(EllNrVon - 1)
                par.MdZ = -1 * dZ(EllNrVon - 1)
            End If
            Return par
        End If
    End Function

    ''' <summary>
    ''' Direction angle in gon (400 per full turn) and distance from point 1 to point 2. The angle
    ''' is measured clockwise from +y toward +x and lies in 0 up to 400; (0,0) to (1,1) gives 50 gon
    ''' and 1.414.
    ''' </summary>
    Function VKriwi(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As mgisUTdirAngle
        ' Richtungswinkel [gon] und Strecke zwischen zwei Punkten
        Dim DXA, DYA, ri As Double
        Dim result As mgisUTdirAngle
        Dim xa, ya, xb, yb As Double

        xa = x1
        ya = y1
        xb = x2
        yb = y2
        DXA = xb - xa
        DYA = yb - ya
        ' DYA = 0 would divide by zero. Setting ri to 0 lets the quadrant term alone give 100
        ' (east) or 300 (west).
        If DYA = 0 Then
            ri = 0
        Else
            ri = Atan(DXA / DYA) / (PI / 200)
        End If
        ' Straight north: without this, ri = 0 would give 200. With -200 the formula yields 0.
        If DXA = 0 And DYA > 0 Then ri = -200
        ' The quadrant term adds 0, 200 or 400 as needed. Coincident points give 200 gon and a
        ' distance of 0.
        result.RW = ri + 200 - 100 * (Sign(DYA) + 1) * Sign(DXA)
        result.HS = Sqrt(DXA * DXA + DYA * DYA)
        Return result
    End Function

    ''' <summary>
    ''' Polar point from station 1 with backsight to point 0. beta is the clockwise angle in gon
    ''' from the backsight, and s12 the distance.
    ''' </summary>
    Function VKpolaran(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal s12 As Double, ByVal beta As Double) As mgisPOINTXY
        ' Polares Anhängen
        Dim result As mgisPOINTXY
        Dim t12, xb, yb, xN, yN As Double
        Dim ri As mgisUTdirAngle

        yb = y1
        xb = x1
        ri = VKriwi(x1, y1, x0, y0)
        ' The result is not reduced to 0..400. Sin and Cos give the same point either way.
        t12 = ri.RW + beta
        xN = xb + s12 * Sin(t12 * (PI / 200))
        yN = yb + s12 * Cos(t12 * (PI / 200))
        result.x = xN
        result.y = yN
        Return result
    End Function

    ''' <summary>
    ''' Open traverse from point 1 with starting direction 0→1. s and beta are read at indices 1..N,
    ''' and index 0 of the result is unused.
    ''' </summary>
    Function VKpolyein(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal N As Integer, ByVal s() As Double, ByVal beta() As Double) As mgisPOINTXY()
        ' Einseitig angeschlossener Polygonzug
        Dim sumBeta, sumDy, sumDx As Double
        Dim DXA, DYA, bi, si As Double
        Dim i As Integer
        Dim result(N) As mgisPOINTXY
        Dim t01, ri As Double
        Dim xs(N), ys(N) As Double
        Dim xa, ya, xb, yb As Double

        ya = y0
        xa = x0
        yb = y1
        xb = x1
        DXA = xb - xa
        DYA = yb - ya
        If DYA = 0 Then
            ri = 0
        Else
            ri = Atan(DXA / DYA) / (PI / 200)
        End If
        If DXA = 0 And DYA > 0 Then ri = -200
        ' This is the VKriwi formula, so the same edge rules apply.
        t01 = ri + 200 - 100 * (Sign(DYA) + 1) * Sign(DXA)
        For i = 1 To N
            bi = beta(i)
            si = s(i)
            sumBeta = sumBeta + bi
            ' The direction of leg i is t01 + Σβ - i·200 (mod 400). With t01 = 100 and β1 = 200,
            ' the first leg also points at 100 (straight on).
            ri = t01 - i * 200 + sumBeta
            sumDy = sumDy + si * Cos(ri * (PI / 200))
            sumDx = sumDx + si * Sin(ri * (PI / 200))
            ys(i) = yb + sumDy
            xs(i) = xb + sumDx
            result(i).x = xs(i)
            result(i).y = ys(i)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Traverse connected at both ends. Angles are read at indices 1..N and distances at 1..N-1;
    ''' s(N) is ignored.
    ''' </summary>
    Function VKpolybei(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal xn As Double, ByVal yn As Double, ByVal xn_1 As Double, ByVal yn_1 As Double, ByVal N As Integer, ByVal s() As Double, ByVal beta() As Double) As mgisPOINTXY()
        ' Beidseitig angeschlossener Polygonzug
        Dim result(N) As mgisPOINTXY
        Dim tK(N), betaK(N), sK(N) As Double
        Dim dyK(N - 1), dxK(N - 1) As Double
        Dim ya0, xa0, ya1, xa1, yEn, xEn, yEn1, xEn1 As Double
        Dim sumBeta, sumS, sumDx, sumDy As Double
        Dim DXA, DYA, DXE, DYE, riA, riE, tA, tE As Double
        Dim wb, vb, wx, wy, vx, vy As Double
        Dim sg, i As Integer

        ' Fewer than 3 angles give a message and an empty result array.
        If N < 3 Then
            If pubLanguage = eLanguage.LANGUAGE_GERMAN Then
                MsgBox("N muss mindestens 3 sein!", MsgBoxStyle.Exclamation, "polybei")
            Else
                MsgBox("N must be at least 3!", MsgBoxStyle.Exclamation, "polybei")
            End If
            Return result
        End If

        ya0 = y0
        xa0 = x0
        ya1 = y1
        xa1 = x1
        yEn = yn
        xEn = xn
        yEn1 = yn_1
        xEn1 = xn_1
        sumBeta = 0
        sumS = 0
        sumDx = 0
        sumDy = 0

        ' Anschlussrichtung Anfang
        DXA = xa1 - xa0
        DYA = ya1 - ya0
        If DYA = 0 Then
            riA = 0
        Else
            riA = Atan(DXA / DYA) / (PI / 200)
        End If
        If DXA = 0 And DYA > 0 Then riA = -200
        tA = riA + 200 - 100 * (Sign(DYA) + 1) * Sign(DXA)

        ' Anschlussrichtung Ende
        DXE = xEn1 - xEn
        DYE = yEn1 - yEn
        If DYE = 0 Then
            riE = 0
        Else
            riE = Atan(DXE / DYE) / (PI / 200)
        End If
        If DXE = 0 And DYE > 0 Then riE = -200
        tE = riE + 200 - 100 * (Sign(DYE) + 1) * Sign(DXE)

        For i = 1 To N
            If i < N Then
                betaK(i) = beta(i)
                sK(i) = s(i)
            Else
                betaK(i) = beta(i)
                ' The last station has an angle but no leg, so its distance counts as 0 in the
                ' total length.
                sK(i) = 0
            End If
            sumBeta = sumBeta + betaK(i)
            sumS = sumS + sK(i)
        Next

        ' Winkelabschlussfehler
        wb = tE - (tA + sumBeta + N * 200)
        sg = 0 - Sign(wb)
        ' This reduces the misclosure into -200..200 in steps of 400: 399.99 becomes -0.01.
        Do While Abs(wb) >= 200
            wb = wb + sg * 400
        Loop
        ' Each angle gets the same share: 0.003 gon over 3 angles is 0.001 each.
        vb = wb / N

        For i = 1 To N - 1
            If i = 1 Then
                tK(i) = tA + betaK(i) + 200 + vb
            Else
                tK(i) = tK(i - 1) + betaK(i) + 200 + vb
            End If
            ' Each leg direction is kept in 0..400.
            Do While tK(i) >= 400
                tK(i) = tK(i) - 400
            Loop
            Do While tK(i) < 0
                tK(i) = tK(i) + 400
            Loop
            dxK(i) = sK(i) * Sin(tK(i) * (PI / 200))
            dyK(i) = sK(i) * Cos(tK(i) * (PI / 200))
            sumDx = sumDx + dxK(i)
            sumDy = sumDy + dyK(i)
        Next

        ' Koordinatenabschlussfehler
        wx = xEn - xa1 - sumDx
        wy = yEn - ya1 - sumDy
        result(1).x = xa1
        result(1).y = ya1
        For i = 1 To N - 1
            ' The misclosure is shared in proportion to leg length. If all legs have zero length,
            ' the corrections become NaN.
            vx = wx * s(i) / sumS
            vy = wy * s(i) / sumS
            ' dx and dy store the correction times 100.
            result(i + 1).dx = vx * 100
            result(i + 1).dy = vy * 100
            result(i + 1).x = result(i).x + dxK(i) + vx
            result(i + 1).y = result(i).y + dyK(i) + vy
        Next
        Return result
    End Function

    Function VKbogensch(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal s1 As Double, ByVal s2 As Double) As mgisPOINTXY
        ' Bogenschnitt
        Dim tanq, DXA, DYA, hs, sAB, ri, tAB As Double
        Dim result As mgisPOINTXY
        Dim t1N, gamma As Double
        Dim ya, xa, yb, xb, yN, xN As Double

        ya = y1
        xa = x1
        yb = y2
        xb = x2
        DXA = xb - xa
        DYA = yb - ya
        If DYA = 0 Then
            ri = 0
        Else
            ri = Atan(DXA / DYA) / (PI / 200)
        End If
        If DXA = 0 And DYA > 0 Then ri = -200
        tAB = ri + 200 - 100 * (Sign(DYA) + 1) * Sign(DXA)
        sAB = Sqrt(DXA * DXA + DYA * DYA)
        ' Half-angle formula with the half perimeter. For AB = 5, s1 = 3, s2 = 4: hs = 6 and tanq
        ' = 0.25, so the angle at point 1 is about 59.03 gon.
        hs = 0.5 * (s1 + s2 + sAB)
        ' Lengths that cannot form a triangle make tanq negative and the result NaN.
        tanq = (hs - sAB) * (hs - s1) / hs / (hs - s2)
        gamma = 2 * Atan(Sqrt(tanq)) / (PI / 200)
        ' Adding the angle puts the new point clockwise of AB. Swapping the two known points gives
        ' the mirror solution.
        t1N = tAB + gamma
        xN = xa + s1 * Sin(t1N * (PI / 200))
        yN = ya + s1 * Cos(t1N * (PI / 200))
        result.x = xN
        result.y = yN
        Return result
    End Function

    ''' <summary>
    ''' Forward intersection: alpha at A and beta at B in gon. The new point lies clockwise of AB as
    ''' seen from A.
    ''' </summary>
    Function VKvorsch(ByVal xA As Double, ByVal yA As Double, ByVal xB As Double, ByVal yB As Double, ByVal alpha As Double, ByVal beta As Double) As mgisPOINTXY
        ' Vorwärtsschnitt
        Dim DXA, sAN, aK, DYA, bK, gK, sumW, ri, tAB, sAB, tAN, wv As Double
        Dim result As mgisPOINTXY
        Dim yPA, xPA, yPB, xPB, xN, yN As Double

        yPA = yA
        xPA = xA
        yPB = yB
        xPB = xB
        aK = alpha
        bK = beta
        ' gK is the angle at the new point, from the triangle sum of 200 gon.
        gK = 200 - aK - bK
        sumW = aK + bK + gK
        wv = (200 - sumW) / 3
        aK = aK + wv
        bK = bK + wv
        gK = gK + wv
        DXA = xPB - xPA
        DYA = yPB - yPA
        If DYA = 0 Then
            ri = 0
        Else
            ri = Atan(DXA / DYA) / (PI / 200)
        End If
        If DXA = 0 And DYA > 0 Then ri = -200
        tAB = ri + 200 - 100 * (Sign(DYA) + 1) * Sign(DXA)
        sAB = Sqrt(DXA * DXA + DYA * DYA)
        tAN = tAB + aK
        ' Law of sines: alpha = beta = 50 gon and AB = 100 give AN ≈ 70.71. alpha + beta = 200
        ' makes sin(gK) zero and the division unbounded.
        sAN = Sin(bK * (PI / 200)) / Sin(gK * (PI / 200)) * sAB
        xN = xPA + sAN * Sin(tAN * (PI / 200))
        yN = yPA + sAN * Cos(tAN * (PI / 200))
        result.x = xN
        result.y = yN
        Return result
    End Function

    ''' <summary>
    ''' Resection from three known points by Cassini's method. alpha is the angle between A and M
    ''' and beta between M and B, both observed at the new point.
    ''' </summary>
    Function VKruecksch(ByVal xA As Double, ByVal yA As Double, ByVal xM As Double, ByVal yM As Double, ByVal xB As Double, ByVal yB As Double, ByVal alpha As Double, ByVal beta As Double) As mgisPOINTXY
        ' Rückwärtsschnitt
        Dim aK, bK, kMN, kCD As Double
        Dim result As mgisPOINTXY
        Dim yPA, xPA, yPM, xPM, yPB, xPB As Double
        Dim xC, yC, xD, yD, xN, yN As Double

        yPA = yA
        xPA = xA
        yPM = yM
        xPM = xM
        yPB = yB
        xPB = xB
        aK = alpha
        bK = beta
        ' C and D are the helper points. Angles of 0 or 200 gon make the tangent 0 and these
        ' divisions unbounded.
        xC = xPA - (yPA - yPM) / Tan(aK * (PI / 200))
        yC = yPA + (xPA - xPM) / Tan(aK * (PI / 200))
        xD = xPB + (yPB - yPM) / Tan(bK * (PI / 200))
        yD = yPB - (xPB - xPM) / Tan(bK * (PI / 200))
        ' kCD is the slope of the line C–D as dx/dy. The new point is the foot of the
        ' perpendicular from M onto it.
        kCD = (xC - xD) / (yC - yD)
        kMN = -1 / kCD
        ' If C and D coincide, as happens when the new point lies on the circle through A, M and
        ' B, the line is undefined and the result is NaN.
        yN = (xPM - xD - (yPM - yD) * kMN) / (kCD - kMN) + yD
        xN = (yN - yD) * kCD + xD
        result.x = xN
        result.y = yN
        Return result
    End Function

    Function gersch(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double) As mgisPOINTXY
        ' Geradenschnitt
        Dim zaehler, nenner, xS, yS As Double
        Dim result As mgisPOINTXY
        Dim yy(4) As Double
        Dim xx(4) As Double

        yy(1) = y1
        xx(1) = x1
        yy(2) = y2
        xx(2) = x2
        yy(3) = y3
        xx(3) = x3
        yy(4) = y4
        xx(4) = x4
        zaehler = (yy(4) - yy(1)) * (xx(4) - xx(3)) - (yy(4) - yy(3)) * (xx(4) - xx(1))
        nenner = (yy(2) - yy(1)) * (xx(4) - xx(3)) - (yy(4) - yy(3)) * (xx(2) - xx(1))
        ' zaehler/nenner is the position along 1→2 (0.5 in the example). Parallel lines make
        ' nenner 0.
        xS = xx(1) + zaehler / nenner * (xx(2) - xx(1))
        yS = yy(1) + zaehler / nenner * (yy(2) - yy(1))
        result.x = xS
        result.y = yS
        Return result
    End Function

    ''' <summary>
    ''' Perpendicular offset of point 3 from the line A–E.
    ''' </summary>
    Function orthogs(ByVal yA As Double, ByVal xA As Double, ByVal yE As Double, ByVal xE As Double, ByVal y3 As Double, ByVal x3 As Double) As mgisOGS
        ' Orthogonalabstand eines Punktes von der Linie A-E
        Dim dyAE, dxAE, dy3, dx3, ri, tAE, tA3, k, dist, sAE, sAF, sEF As Double
        Dim side, xF, yF As Double
        Dim result As mgisOGS

        dyAE = yE - yA
        dxAE = xE - xA
        If dxAE = 0 Then
            ri = 0
        Else
            ' Here the direction runs from the x axis toward the y axis, the reverse of the roles
            ' in VKriwi.
            ri = Atan(dyAE / dxAE) * 200 / PI
        End If
        If dyAE = 0 And dxAE > 0 Then ri = -200
        tAE = ri + 200 - 100 * (Sign(dxAE) + 1) * Sign(dyAE)
        dy3 = y3 - yA
        dx3 = x3 - xA
        If dx3 = 0 Then
            ri = 0
        Else
            ri = Atan(dy3 / dx3) * 200 / PI
        End If
        If dy3 = 0 And dx3 > 0 Then ri = -200
        tA3 = ri + 200 - 100 * (Sign(dx3) + 1) * Sign(dy3)
        ' side is +1 when the direction to point 3 lies within 200 gon clockwise of the line
        ' direction, and -1 otherwise.
        If tAE < 200 Then
            If tA3 > tAE And tA3 < tAE + 200 Then
                side = 1
            Else
                side = -1
            End If
        Else
            If tA3 < tAE And tA3 > tAE - 200 Then
                side = -1
            Else
                side = 1
            End If
        End If
        ' A vertical line (dxAE = 0) has no slope, so its foot point is (xA, y3).
        If dxAE <> 0 Then
            k = dyAE / dxAE
            xF = (k * (y3 - yA) + (x3 - xA)) / (k * k + 1) + xA
            yF = k * (xF - xA) + yA
        Else
            xF = xA
            yF = y3
        End If
        dist = side * Sqrt((y3 - yF) ^ 2 + (x3 - xF) ^ 2)
        sAE = Sqrt((yE - yA) ^ 2 + (xE - xA) ^ 2)
        sAF = Sqrt((yF - yA) ^ 2 + (xF - xA) ^ 2)
        sEF = Sqrt((yF - yE) ^ 2 + (xF - xE) ^ 2)
        ' The foot point counts as inside the segment when it is no farther than AE plus
        ' pubEqualPoint from both ends.
        If sAF <= sAE + pubEqualPoint And sEF <= sAE + pubEqualPoint Then
            result.inAE = True
        Else
            result.inAE = False
        End If
        result.dist = dist
        ' The direction is converted from gon to degrees: 100 gon becomes 90.
        result.tAE = tAE * 180 / 200
        Return result
    End Function

    ''' <summary>
    ''' Least-squares 4-parameter similarity from system 1 to system 2, over the points with Use(i)
    ''' true. Arrays are read at 1..N.
    ''' </summary>
    Function VKhelmert2Dpar(ByVal x1() As Double, ByVal y1() As Double, ByVal x2() As Double, ByVal y2() As Double, ByVal Use() As Boolean, ByVal N As Integer) As mgisUTtrafoPar
        ' Parameter der ebenen Helmerttransformation
        Dim sumA, sumY1, sumX2, sumX1, den, sumY2, rot, sumQ, sumB, scl, pa, pb As Double
        Dim i, cnt As Integer
        Dim par As mgisUTtrafoPar
        Dim resY(N), resX(N) As Double
        Dim shX, shY As Double
        Dim x1K(N), y1K(N), x2K(N), y2K(N), x2T(N), y2T(N) As Double

        sumA = 0
        sumY1 = 0
        sumX2 = 0
        sumX1 = 0
        sumY2 = 0
        sumQ = 0
        sumB = 0
        cnt = 0
        par = New mgisUTtrafoPar
        For i = 1 To N
            x1K(i) = x1(i)
            y1K(i) = y1(i)
            x2K(i) = x2(i)
            y2K(i) = y2(i)
            If Use(i) Then
                cnt = cnt + 1
                sumA = sumA + y1K(i) * x2K(i) - x1K(i) * y2K(i)
                sumY1 = sumY1 + y1K(i)
                sumX2 = sumX2 + x2K(i)
                sumX1 = sumX1 + x1K(i)
                sumY2 = sumY2 + y2K(i)
                sumQ = sumQ + y1K(i) * y1K(i) + x1K(i) * x1K(i)
                sumB = sumB + y1K(i) * y2K(i) + x1K(i) * x2K(i)
            End If
        Next
        ' den is 0 with no used points, with one, or when all used points coincide, so at least
        ' two distinct points are needed.
        den = cnt * sumQ - sumY1 * sumY1 - sumX1 * sumX1
        If den = 0 Then
            par.done = False
            Return par
        End If
        ' The model is x2 = shX + pa·y1 + pb·x1 and y2 = shY + pb·y1 - pa·x1, with pa =
        ' scale·sin(rot) and pb = scale·cos(rot).
        pa = (cnt * sumA - sumY1 * sumX2 + sumX1 * sumY2) / den
        pb = (cnt * sumB - sumY1 * sumY2 - sumX1 * sumX2) / den
        shX = (sumX2 - pa * sumY1 - pb * sumX1) / cnt
        shY = (sumY2 - pb * sumY1 + pa * sumX1) / cnt
        scl = Sqrt(pa * pa + pb * pb)
        ' The rotation is in gon.
        rot = Atan2(pa, pb) / (PI / 200)
        For i = 1 To N
            x2T(i) = shX + scl * y1K(i) * Sin(rot * (PI / 200)) + scl * x1K(i) * Cos(rot * (PI / 200))
            y2T(i) = shY + scl * y1K(i) * Cos(rot * (PI / 200)) - scl * x1K(i) * Sin(rot * (PI / 200))
            ' Residuals are target minus transformed, in 1/100 of the coordinate unit with one
            ' decimal: 0.01234 gives 1.2. They are computed for unused points too.
            resX(i) = Round(1000 * (x2K(i) - x2T(i))) / 10
            resY(i) = Round(1000 * (y2K(i) - y2T(i))) / 10
        Next
        par.done = True
        par.Resx = resX
        par.Resy = resY
        par.Shiftx = shX
        par.Shifty = shY
        par.Scalex = scl
        par.Rotx = rot
        Return par
    End Function

    ''' <summary>
    ''' Applies the parameters of VKhelmert2Dpar to points 1..N. Index 0 of the result is unused.
    ''' </summary>
    Function VKhelmert2Dtrafo(ByVal x1() As Double, ByVal y1() As Double, ByVal trafoPar As mgisUTtrafoPar, ByVal N As Integer) As mgisPOINTXY()
        ' Ebene Helmerttransformation
        Dim rot, scl, shX, shY As Double
        Dim i As Integer
        Dim result() As mgisPOINTXY
        Dim xs(N), ys(N), xt(N), yt(N) As Double

        ReDim result(N)
        shX = trafoPar.Shiftx
        shY = trafoPar.Shifty
        scl = trafoPar.Scalex
        rot = trafoPar.Rotx
        For i = 1 To N
            xs(i) = x1(i)
            ys(i) = y1(i)
        Next
        For i = 1 To N
            xt(i) = shX + scl * ys(i) * Sin(rot * (PI / 200)) + scl * xs(i) * Cos(rot * (PI / 200))
            yt(i) = shY + scl * ys(i) * Cos(rot * (PI / 200)) - scl * xs(i) * Sin(rot * (PI / 200))
            result(i).x = xt(i)
            result(i).y = yt(i)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Least-squares 6-parameter affine model: x2 = a0 + a1·y1 + a2·x1 and y2 = b0 + b1·y1 + b2·x1,
    ''' over the points with Use(i) true.
    ''' </summary>
    Function VKaffin2Dpar(ByVal x1() As Double, ByVal y1() As Double, ByVal x2() As Double, ByVal y2() As Double, ByVal Use() As Boolean, ByVal N As Integer) As mgisUTtrafoPar
        ' Parameter der ebenen Affintransformation
        Dim sx1, sy1, sx2, sy2, sx1x1, sy1y1, sx1y1, sx1x2, sy1y2, sx1y2, sy1x2 As Double
        Dim det, a0, a1, a2, b0, b1, b2, scx, scy, rotx, roty As Double
        Dim i, cnt As Integer
        Dim par As mgisUTtrafoPar
        Dim resY(N), resX(N) As Double
        Dim x1K(N), y1K(N), x2K(N), y2K(N), x2T(N), y2T(N) As Double

        sx1 = 0
        sy1 = 0
        sx2 = 0
        sy2 = 0
        sx1x1 = 0
        sy1y1 = 0
        sx1y1 = 0
        sx1x2 = 0
        sy1y2 = 0
        sx1y2 = 0
        sy1x2 = 0
        cnt = 0
        par = New mgisUTtrafoPar
        For i = 1 To N
            x1K(i) = x1(i)
            y1K(i) = y1(i)
            x2K(i) = x2(i)
            y2K(i) = y2(i)
            If Use(i) Then
                cnt = cnt + 1
                sx1 = sx1 + x1K(i)
                sy1 = sy1 + y1K(i)
                sx2 = sx2 + x2K(i)
                sy2 = sy2 + y2K(i)
                sx1x1 = sx1x1 + x1K(i) * x1K(i)
                sy1y1 = sy1y1 + y1K(i) * y1K(i)
                sx1y1 = sx1y1 + x1K(i) * y1K(i)
                sx1x2 = sx1x2 + x1K(i) * x2K(i)
                sy1y2 = sy1y2 + y1K(i) * y2K(i)
                sx1y2 = sx1y2 + x1K(i) * y2K(i)
                sy1x2 = sy1x2 + y1K(i) * x2K(i)
            End If
        Next
        ' The determinant of the 3×3 normal matrix is 0 when fewer than three used points exist or
        ' all of them lie on one line.
        det = cnt * (sx1x1 * sy1y1 - sx1y1 * sx1y1) + 2 * sx1 * sy1 * sx1y1 - sy1 * sy1 * sx1x1 - sx1 * sx1 * sy1y1
        If det = 0 Then
            par.done = False
            Return par
        End If
        ' Cramer's rule on the normal equations, solved separately for x2 and y2.
        a1 = (cnt * (sx1x1 * sy1x2 - sx1y1 * sx1x2) + sx2 * (sx1 * sx1y1 - sy1 * sx1x1) + sx1 * (sy1 * sx1x2 - sx1 * sy1x2)) / det
        a2 = (cnt * (sy1y1 * sx1x2 - sx1y1 * sy1x2) + sx2 * (sy1 * sx1y1 - sx1 * sy1y1) - sy1 * (sy1 * sx1x2 - sx1 * sy1x2)) / det
        b1 = (cnt * (sx1x1 * sy1y2 - sx1y1 * sx1y2) + sy2 * (sx1 * sx1y1 - sy1 * sx1x1) + sx1 * (sy1 * sx1y2 - sx1 * sy1y2)) / det
        b2 = (cnt * (sy1y1 * sx1y2 - sx1y1 * sy1y2) + sy2 * (sy1 * sx1y1 - sx1 * sy1y1) - sy1 * (sy1 * sx1y2 - sx1 * sy1y2)) / det
        a0 = (sx2 * (sx1x1 * sy1y1 - sx1y1 * sx1y1) + sy1 * (sx1y1 * sx1x2 - sx1x1 * sy1x2) + sx1 * (sx1y1 * sy1x2 - sy1y1 * sx1x2)) / det
        b0 = (sy2 * (sx1x1 * sy1y1 - sx1y1 * sx1y1) + sy1 * (sx1y1 * sx1y2 - sx1x1 * sy1y2) + sx1 * (sx1y1 * sy1y2 - sy1y1 * sx1y2)) / det
        ' Scalex and roty describe the y1 coefficients (a1, b1), while Scaley and rotx describe
        ' the x1 coefficients (a2, b2). VKaffin2Dtrafo rebuilds them in that pairing.
        scx = Sqrt(a1 ^ 2 + b1 ^ 2)
        scy = Sqrt(a2 ^ 2 + b2 ^ 2)
        ' Atan2 keeps the quadrant, so the signs of a2 and b1 come back in VKaffin2Dtrafo.
        rotx = Atan2(-b2, a2) / (PI / 200)
        roty = Atan2(a1, b1) / (PI / 200)
        For i = 1 To N
            ' Residuals use the same 1/100 scaling as in VKhelmert2Dpar and include unused points.
            x2T(i) = a0 + a1 * y1K(i) + a2 * x1K(i)
            y2T(i) = b0 + b1 * y1K(i) + b2 * x1K(i)
            resX(i) = Round(1000 * (x2K(i) - x2T(i))) / 10
            resY(i) = Round(1000 * (y2K(i) - y2T(i))) / 10
        Next
        par.done = True
        par.Resx = resX
        par.Resy = resY
        par.Shiftx = a0
        par.Shifty = b0
        par.Rotx = rotx
        par.Roty = roty
        par.Scalex = scx
        par.Scaley = scy
        Return par
    End Function

    ''' <summary>
    ''' Applies parameters from VKaffin2Dpar to points 1..N.
    ''' </summary>
    Function VKaffin2Dtrafo(ByVal x1() As Double, ByVal y1() As Double, ByVal trafoPar As mgisUTtrafoPar, ByVal N As Integer) As mgisPOINTXY()
        ' Ebene Affintransformation
        Dim b2, a1, b1, a2, roty, rotx, scy, scx, shX, shY As Double
        Dim i As Integer
        Dim result() As mgisPOINTXY
        Dim xs(N), ys(N), xt(N), yt(N) As Double

        ReDim result(N)
        shX = trafoPar.Shiftx
        shY = trafoPar.Shifty
        rotx = trafoPar.Rotx
        roty = trafoPar.Roty
        scx = trafoPar.Scalex
        scy = trafoPar.Scaley
        ' This rebuilds a1 = scx·sin(roty), b1 = scx·cos(roty), a2 = scy·cos(rotx) and b2 =
        ' -scy·sin(rotx), matching how VKaffin2Dpar derived them.
        a1 = scx * Sin(roty * (PI / 200))
        a2 = scy * Cos(rotx * (PI / 200))
        b1 = scx * Cos(roty * (PI / 200))
        b2 = -scy * Sin(rotx * (PI / 200))
        For i = 1 To N
            xs(i) = x1(i)
            ys(i) = y1(i)
        Next
        For i = 1 To N
            xt(i) = shX + a1 * ys(i) + a2 * xs(i)
            yt(i) = shY + b1 * ys(i) + b2 * xs(i)
            result(i).x = xt(i)
            result(i).y = yt(i)
        Next
        Return result
    End Function
End Module
