' Classifies one revenue nature code at a time into the categories of an education spending
' report, and answers each category question with a Boolean. Setting NaturezaReceita splits the
' code into eight level strings. Setting FonteDestinacao keeps the source code and splits it into
' an origin and a destination part. Every predicate then compares these cached fields against
' fixed level patterns. Call Inicializa first to set the fiscal year and clear the table cache
' used by CotaParteValida, then set NaturezaReceita before any Totaliza or CotaParte call. Some
' methods choose their year rules from locExercicio (split at 2017) and others from the global
' glbExercicio (split at 2022), so both year sources affect the results.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Dados
Imports SULibrary

Public Class clsGastosEnsino

    Private locNaturezaDespesa As String = ""
    ''' <summary>
    ''' Full revenue nature code as last assigned. funValidaNaturezaReceita raises an error while it
    ''' is still empty.
    ''' </summary>
    Private locNaturezaReceita As String = ""
    ''' <summary>
    ''' Level strings 1 to 8, all refreshed by the NaturezaReceita setter. The 2017 rules compare
    ''' them as exact strings, while the later rules convert them with CDbl, so a value such as "01"
    ''' matches 1 only in the later rules.
    ''' </summary>
    Private locNivel1 As String = ""
    Private locNivel2 As String = ""
    Private locNivel3 As String = ""
    Private locNivel4 As String = ""
    Private LocNivel5 As String = ""
    Private locNivel6 As String = ""
    Private locNivel7 As String = ""
    Private locNivel8 As String = ""
    ''' <summary>
    ''' Rows of the RelLRFRCLAnalitica table, loaded on demand by CotaParteValida and emptied by
    ''' Inicializa.
    ''' </summary>
    Private locRelLRFRCLAnalitica As New SULibrary.clsContainer
    ''' <summary>
    ''' Fiscal year given to Inicializa. Until that call it stays 0, which selects every "&lt;=
    ''' 2017" branch.
    ''' </summary>
    Private locExercicio As Short
    ''' <summary>
    ''' Set through RelgastosEducao_idNivel and read only by the 2017 CotaParte rules, which test
    ''' the values 0, 1 and 2.
    ''' </summary>
    Private glfIdNivel As Short
    ''' <summary>
    ''' Whole source/destination code. glfOrigem holds its first character and glfDestinacao holds
    ''' characters 3 to 5.
    ''' </summary>
    Private glfFonteDestinacao As String
    Private glfOrigem As String
    Private glfDestinacao As String

    Public Property NaturezaReceita As String
        Get
            NaturezaReceita = locNaturezaReceita
        End Get
        Set(value As String)
            ' Each assignment recomputes all eight level fields, so no level keeps a value from an
            ' earlier code. Each level comes from fugRetornaValorNivel called with its level
            ' number.
            locNaturezaReceita = value
            locNivel1 = fugRetornaValorNivel(value, 1)
            locNivel2 = fugRetornaValorNivel(value, 2)
            locNivel3 = fugRetornaValorNivel(value, 3)
            locNivel4 = fugRetornaValorNivel(value, 4)
            LocNivel5 = fugRetornaValorNivel(value, 5)
            locNivel6 = fugRetornaValorNivel(value, 6)
            locNivel7 = fugRetornaValorNivel(value, 7)
            locNivel8 = fugRetornaValorNivel(value, 8)
        End Set
    End Property

    Public Property FonteDestinacao As String
        Get
            Return glfFonteDestinacao
        End Get
        Set(value As String)
            glfFonteDestinacao = value
            ' Example: "1.540" gives glfOrigem "1" and glfDestinacao "540". Left and Mid return
            ' shorter or empty strings for short input instead of failing. The FUNDEB rules
            ' compare the whole string, for example against "1.540", while the other 2022 rules
            ' compare glfDestinacao, for example against "551".
            glfOrigem = Left(value, 1)
            glfDestinacao = Mid(value, 3, 3)
        End Set
    End Property

    ''' <summary>
    ''' Write-only. The value matters only for the year-2017 rules of the CotaParte methods.
    ''' </summary>
    Public WriteOnly Property RelgastosEducao_idNivel() As Short
        Set(ByVal Value As Short)
            glfIdNivel = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the year stored by Inicializa, not glbExercicio. Every year after 2017 uses the _2018
    ''' table.
    ''' </summary>
    Public Function TotalizaNaturezaReceita(ByVal parEnumReceita As Receitas_Ensino) As Boolean
        If locExercicio <= 2017 Then
            Return TotalizaNaturezaReceita_2017(parEnumReceita)
        Else
            Return TotalizaNaturezaReceita_2018(parEnumReceita)
        End If
    End Function

    ''' <summary>
    ''' Tests levels 1 to 5 as exact strings with non-short-circuit And. Enum values without a Case
    ''' here, such as the FPM, ICMS and IPVA members, fall out of the Select and return the
    ''' function's default, False. ITR_Divida is always False in this table.
    ''' </summary>
    Public Function TotalizaNaturezaReceita_2017(ByVal parEnumReceita As Receitas_Ensino) As Boolean
        Select Case parEnumReceita
            Case Receitas_Ensino.IPTU
                Return locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "2" And LocNivel5 = "2"
            Case Receitas_Ensino.IPTU_Multas
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "38"
            Case Receitas_Ensino.IPTU_Divida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "3" And locNivel4 = "1" And LocNivel5 = "11"
            Case Receitas_Ensino.IPTU_MultasDivida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "11"
            Case Receitas_Ensino.ITBI
                Return locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "2" And LocNivel5 = "8"
            Case Receitas_Ensino.ITBI_Multas
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "39"
            Case Receitas_Ensino.ITBI_Divida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "3" And locNivel4 = "1" And LocNivel5 = "12"
            Case Receitas_Ensino.ITBI_MultasDivida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "12"
            Case Receitas_Ensino.ISS
                Return locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "5"
            Case Receitas_Ensino.ISS_Multas
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "40"
            Case Receitas_Ensino.ISS_Divida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "3" And locNivel4 = "1" And LocNivel5 = "13"
            Case Receitas_Ensino.ISS_MultasDivida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "13"
            Case Receitas_Ensino.IRRF
                Return locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "2" And LocNivel5 = "4"
            Case Receitas_Ensino.IRRF_Multas
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "2"
            Case Receitas_Ensino.IRRF_Divida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "3" And locNivel4 = "1" And LocNivel5 = "1"
            Case Receitas_Ensino.IRRF_MultasDivida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "2"
            Case Receitas_Ensino.ITR
                Return locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "2" And LocNivel5 = "1"
            Case Receitas_Ensino.ITR_Multas
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "8"
            Case Receitas_Ensino.ITR_Divida
                Return False
            Case Receitas_Ensino.ITR_MultasDivida
                Return locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "8"
        End Select
    End Function


    ''' <summary>
    ''' Compares levels numerically through the funComparaAte helpers, which use CDbl. Unlike the
    ''' 2017 table, it also knows the transfer members FPM_Alinea_b through IOFOuro.
    ''' </summary>
    Public Function TotalizaNaturezaReceita_2018(ByVal parEnumReceita As Receitas_Ensino) As Boolean
        Select Case parEnumReceita
            Case Receitas_Ensino.IPTU
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 1, 1)
            Case Receitas_Ensino.IPTU_Multas
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 1, 2)
            Case Receitas_Ensino.IPTU_Divida
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 1, 3)
            Case Receitas_Ensino.IPTU_MultasDivida
                ' The second term accepts any level-7 value above 4 under the same first six
                ' levels. Example: 1.1.1.8.1.1 with level 7 = 9 fails the exact test for 4, but
                ' level 6 matches and 9 > 4, so the result is True. Because Or and And do not
                ' short-circuit, CDbl(locNivel7) is evaluated even when level 6 does not match, so
                ' level 7 must hold a number whenever this case is asked.
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 1, 4) Or _
                (funComparaAteNivel6(1, 1, 1, 8, 1, 1) And CDbl(locNivel7) > 4)
            Case Receitas_Ensino.ITBI
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 4, 1)
            Case Receitas_Ensino.ITBI_Multas
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 4, 2)
            Case Receitas_Ensino.ITBI_Divida
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 4, 3)
            Case Receitas_Ensino.ITBI_MultasDivida
                Return funComparaAteNivel7(1, 1, 1, 8, 1, 4, 4) Or _
                (funComparaAteNivel6(1, 1, 1, 8, 1, 4) And CDbl(locNivel7) > 4)
            Case Receitas_Ensino.ISS
                Return funComparaAteNivel7(1, 1, 1, 8, 2, 3, 1)
            Case Receitas_Ensino.ISS_Multas
                Return funComparaAteNivel7(1, 1, 1, 8, 2, 3, 2)
            Case Receitas_Ensino.ISS_Divida
                Return funComparaAteNivel7(1, 1, 1, 8, 2, 3, 3)
            Case Receitas_Ensino.ISS_MultasDivida
                ' Besides the level-7 rule used for the other MultasDivida cases, this case also
                ' accepts the separate pattern 1.1.1.8.2.4.1.
                Return funComparaAteNivel7(1, 1, 1, 8, 2, 3, 4) Or _
                (funComparaAteNivel6(1, 1, 1, 8, 2, 3) And CDbl(locNivel7) > 4) Or _
                funComparaAteNivel7(1, 1, 1, 8, 2, 4, 1)
            Case Receitas_Ensino.IRRF
                ' IRRF is matched on six levels only, so level 7 is ignored. The IRRF fine and
                ' debt members below never match in this table.
                Return (funComparaAteNivel6(1, 1, 1, 3, 3, 1)) Or _
                        (funComparaAteNivel6(1, 1, 1, 3, 3, 4))
            Case Receitas_Ensino.IRRF_Multas
                Return False
            Case Receitas_Ensino.IRRF_Divida
                Return False
            Case Receitas_Ensino.IRRF_MultasDivida
                Return False
            Case Receitas_Ensino.ITR
                Return funComparaAteNivel7(1, 1, 1, 2, 1, 1, 1)
            Case Receitas_Ensino.ITR_Multas
                Return funComparaAteNivel7(1, 1, 1, 2, 1, 1, 2)
            Case Receitas_Ensino.ITR_Divida
                Return funComparaAteNivel7(1, 1, 1, 2, 1, 1, 3)
            Case Receitas_Ensino.ITR_MultasDivida
                Return funComparaAteNivel7(1, 1, 1, 2, 1, 1, 4) Or _
                (funComparaAteNivel6(1, 1, 1, 2, 1, 1) And CDbl(locNivel7) > 4)
            ' The transfer members compare six levels. Level 7 and level 8 may hold anything.
            Case Receitas_Ensino.FPM_Alinea_b
                Return funComparaAteNivel6(1, 7, 1, 8, 1, 2)
            Case Receitas_Ensino.FPM_Alinea_d
                Return funComparaAteNivel6(1, 7, 1, 8, 1, 3)
            Case Receitas_Ensino.FPM_Alinea_e
                Return funComparaAteNivel6(1, 7, 1, 8, 1, 4)
            Case Receitas_Ensino.ICMS
                Return funComparaAteNivel6(1, 7, 2, 8, 1, 1)
            Case Receitas_Ensino.ICMSDesoneracao
                Return funComparaAteNivel6(1, 7, 1, 8, 6, 1)
            Case Receitas_Ensino.IPI
                Return funComparaAteNivel6(1, 7, 2, 8, 1, 3)
            Case Receitas_Ensino.ITR_CotaParte
                Return funComparaAteNivel6(1, 7, 1, 8, 1, 5)
            Case Receitas_Ensino.IPVA
                Return funComparaAteNivel6(1, 7, 2, 8, 1, 2)
            Case Receitas_Ensino.IOFOuro
                Return funComparaAteNivel6(1, 7, 1, 8, 1, 8)

        End Select
    End Function

    ''' <summary>
    ''' OrElse stops at the first member that matches. Each call goes through
    ''' TotalizaNaturezaReceita, so the year split at 2017 applies to every term.
    ''' </summary>
    Public Function TotalizarImpostos() As Boolean
        TotalizarImpostos = TotalizaNaturezaReceita(Receitas_Ensino.IPTU) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITBI) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ISS) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IRRF) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Multas) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Divida) _
        OrElse TotalizaNaturezaReceita(Receitas_Ensino.IRRF_MultasDivida)

        ' The ITR group is added only when no IPTU, ITBI, ISS or IRRF member matched and the year
        ' is 2018 or earlier. For example, with locExercicio = 2019 a code matching ITR alone
        ' returns False.
        If TotalizarImpostos = False And locExercicio <= 2018 Then
            TotalizarImpostos = TotalizaNaturezaReceita(Receitas_Ensino.ITR) _
            OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITR_Multas) _
            OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITR_Divida) _
            OrElse TotalizaNaturezaReceita(Receitas_Ensino.ITR_MultasDivida)
        End If

    End Function

    ''' <summary>
    ''' Decides whether a legal transfer revenue counts. Up to 2017 it uses inline level patterns
    ''' plus lookups in RelLRFRCLAnalitica. From 2018 on it uses TotalizaTransfConstitucionais,
    ''' which ignores parTipo and branches on glbExercicio.
    ''' </summary>
    Public Function ConsideraValorTransfLegaisRec(ByVal parTipo As Short) As Boolean
        Dim strNivelPesquisa As String = locNivel1 & locNivel2 & locNivel3 & locNivel4 _
                            & VBLibrary.VB6Methods.Format6(LocNivel5, "00", 0, 0) _
                            & VBLibrary.VB6Methods.Format6(locNivel6, "00", 0, 0) _
                            & VBLibrary.VB6Methods.Format6(locNivel7, "00", 0, 0) _
                            & VBLibrary.VB6Methods.Format6(locNivel8, "00", 0, 0)
        ' Starts as False. Only a matching pattern in the year-2017 branch sets True.
        ConsideraValorTransfLegaisRec = False

        If locExercicio <= 2017 Then
            If parTipo = 1 Then
                If ((locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "36") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "5") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "32") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And (locNivel6 = "1" Or locNivel6 = "3")) Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "2") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "4")) _
                            Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1") And _
                            CotaParteValida(2, 2) Or _
                             (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "2") And _
                              CotaParteValida(2, 1) Or _
                                (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1") And _
                                 CotaParteValida(2, 10) Or CotaParteValida(2, 11) Then
                    ConsideraValorTransfLegaisRec = True
                End If
            Else
                ' Tests the same patterns and lookups as the parTipo = 1 branch, only in another
                ' order, so changes to one branch belong in both.
                If ((locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "5") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "32") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "36") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And (locNivel6 = "1" Or locNivel6 = "3")) Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "2") Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "4")) Or _
                            (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "2") And CotaParteValida(2, 1) Or _
                             (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1") And _
                              CotaParteValida(2, 2) Or _
                                (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1") And _
                                CotaParteValida(2, 10) Or CotaParteValida(2, 11) Then
                    ConsideraValorTransfLegaisRec = True
                End If
            End If
        Else
            ' Returning here skips the False default above. The delegated call raises an error
            ' when no revenue nature has been set.
            Return TotalizaTransfConstitucionais()
        End If
    End Function


    ''' <summary>
    ''' Returns -1 (True as a Short) when a RelLRFRCLAnalitica row with the given idTipo and cdConta
    ''' has a cdNivel equal to one of the zero-padded prefixes of the current code. Otherwise it
    ''' returns 0. The Short result is meant to combine with Boolean And/Or in the callers.
    ''' </summary>
    Public Function CotaParteValida(ByVal pidTipo As Short, ByVal pcdConta As Short) As Short
        Dim strNivelPesquisa As String
        strNivelPesquisa = ""
        CotaParteValida = 0

        ' The table is read from the database only when the container cursor reports EOF.
        ' Otherwise the cached rows are reused.
        If locRelLRFRCLAnalitica.EOF Then
            glbSQL = "SELECT * FROM RelLRFRCLAnalitica "
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                 glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpSnapShot, _
                                 glbPlataforma) Then
                ' If the recordset cannot be created, the result stays 0, so the caller sees no
                ' match.
                Exit Function
            End If
            ' The rows are copied into the container before the snapshot is closed, so the scan
            ' below does not depend on the open recordset.
            locRelLRFRCLAnalitica.LoadFromRecordset(glbSnapShot, False)
            glbSnapShot.Close()
        End If

        ' Builds a 12-character search key from four one-character levels followed by levels 5 to
        ' 8, each formatted with "00". Example: levels 1,7,2,1,1,2,0,0 give "172101020000",
        ' assuming the "00" pattern pads to two digits as VB's Format does.
        strNivelPesquisa = locNivel1 & locNivel2 & locNivel3 & locNivel4 _
                                & VBLibrary.VB6Methods.Format6(LocNivel5, "00", 0, 0) _
                                & VBLibrary.VB6Methods.Format6(locNivel6, "00", 0, 0) _
                                & VBLibrary.VB6Methods.Format6(locNivel7, "00", 0, 0) _
                                & VBLibrary.VB6Methods.Format6(locNivel8, "00", 0, 0)

        ' Each call rewinds and scans every cached row, and it does not stop at the first match.
        locRelLRFRCLAnalitica.MoveFirst()

        While Not locRelLRFRCLAnalitica.EOF
            If locRelLRFRCLAnalitica.FieldByName("idTipo").AsInteger = pidTipo And locRelLRFRCLAnalitica.FieldByName("cdConta").AsInteger = pcdConta Then
                ' Compares cdNivel with prefixes of 1, 2, 3, 4, 6, 8 and 10 characters, each
                ' padded with zeros to 12. Widths 5, 7 and 9 are absent because levels from 5 on
                ' take two characters each. Example: for key "172101020000", cdNivel
                ' "172100000000", "172101000000" or "172101020000" all match.
                If locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 1) & "00000000000" Or _
                   locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 2) & "0000000000" Or _
                   locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 3) & "000000000" Or _
                   locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 4) & "00000000" Or _
                   locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 6) & "000000" Or _
                   locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 8) & "0000" Or _
                   locRelLRFRCLAnalitica.FieldByName("cdNivel").AsString = Left$(strNivelPesquisa, 10) & "00" Then
                    ' Once set, the result stays -1 for the rest of the scan, because later rows
                    ' never reset it.
                    CotaParteValida = -1
                End If
            End If
            locRelLRFRCLAnalitica.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Sets the year used by the locExercicio branches and empties the cached rows and fields, so
    ''' CotaParteValida later works from freshly loaded data.
    ''' </summary>
    Public Sub Inicializa(ByVal parExercicio As Short)
        locExercicio = parExercicio
        locRelLRFRCLAnalitica.DeleteAll()
        locRelLRFRCLAnalitica.DeleteFields()
    End Sub

    ''' <summary>
    ''' Unlike TotalizarImpostos, this method branches on the global glbExercicio at 2022 and
    ''' compares six levels at most. Any level 7 under a listed prefix therefore qualifies.
    ''' </summary>
    Public Function TotalizaImpostos() As Boolean

        funValidaNaturezaReceita()


        If glbExercicio >= 2022 Then
            Return PodeTotalizarImpostos2022()
        Else
            Return PodeTotalizarImpostos()
        End If
    End Function

    ''' <summary>
    ''' The 2022 list adds level-5 patterns (1.1.1.2.50 and 1.1.1.2.53) and 1.1.1.4.51 with level 6
    ''' equal to 1 or 2, and drops 1.1.1.2.1.1. With OrElse, conversion stops at the first matching
    ''' pattern.
    ''' </summary>
    Private Function PodeTotalizarImpostos2022() As Boolean
        Return funComparaAteNivel6(1, 1, 1, 3, 3, 1) OrElse _
                            funComparaAteNivel6(1, 1, 1, 3, 3, 4) OrElse _
                            funComparaAteNivel6(1, 1, 1, 8, 1, 1) OrElse _
                            funComparaAteNivel6(1, 1, 1, 8, 1, 4) OrElse _
                            funComparaAteNivel6(1, 1, 1, 8, 2, 3) OrElse _
                            funComparaAteNivel6(1, 1, 1, 8, 2, 4) OrElse _
                            funComparaAteNivel5(1, 1, 1, 2, 50) OrElse _
                            funComparaAteNivel5(1, 1, 1, 2, 53) OrElse _
                            funComparaAteNivel6(1, 1, 1, 4, 51, 1) OrElse _
                            funComparaAteNivel6(1, 1, 1, 4, 51, 2)
    End Function


    ''' <summary>
    ''' Used for every glbExercicio before 2022, including 2018 to 2021. It contains 1.1.1.2.1.1,
    ''' which the 2022 list lacks.
    ''' </summary>
    Private Function PodeTotalizarImpostos() As Boolean
        Return funComparaAteNivel6(1, 1, 1, 8, 1, 1) OrElse _
                            funComparaAteNivel6(1, 1, 1, 8, 1, 4) OrElse _
                            funComparaAteNivel6(1, 1, 1, 8, 2, 3) OrElse _
                            funComparaAteNivel6(1, 1, 1, 3, 3, 1) OrElse _
                            funComparaAteNivel6(1, 1, 1, 3, 3, 4) OrElse _
                            funComparaAteNivel6(1, 1, 1, 2, 1, 1)
    End Function


    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then picks the pattern list by
    ''' glbExercicio.
    ''' </summary>
    Public Function TotalizaTransfConstitucionais() As Boolean

        funValidaNaturezaReceita()


        If glbExercicio >= 2022 Then
            Return PodeTotalizarTransfConstitucionais2022()
        Else
            Return PodeTotalizarTransfConstitucionais()
        End If


    End Function

    Private Function PodeTotalizarTransfConstitucionais2022() As Boolean
        Return funComparaAteNivel5(1, 7, 1, 1, 52) OrElse _
                                 funComparaAteNivel5(1, 7, 1, 1, 55) OrElse _
                                 funComparaAteNivel5(1, 7, 2, 1, 50) OrElse _
                                 funComparaAteNivel5(1, 7, 2, 1, 51) OrElse _
                                 funComparaAteNivel5(1, 7, 2, 1, 52) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 1, 51, 1) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 1, 51, 2) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 1, 51, 3) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 8, 1, 2) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 8, 1, 3) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 8, 1, 4) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 8, 1, 5) OrElse _
                                 funComparaAteNivel6(1, 7, 1, 8, 1, 8) OrElse _
                                 funComparaAteNivel6(1, 7, 2, 8, 1, 1) OrElse _
                                 funComparaAteNivel6(1, 7, 2, 8, 1, 2) OrElse _
                                 funComparaAteNivel6(1, 7, 2, 8, 1, 3)
    End Function

    ''' <summary>
    ''' List used before 2022. Every entry is a six-level pattern, so levels 7 and 8 are not
    ''' examined.
    ''' </summary>
    Private Function PodeTotalizarTransfConstitucionais() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 1, 2) OrElse _
                        funComparaAteNivel6(1, 7, 1, 8, 1, 3) OrElse _
                         funComparaAteNivel6(1, 7, 1, 8, 1, 4) OrElse _
                          funComparaAteNivel6(1, 7, 1, 8, 1, 5) OrElse _
                           funComparaAteNivel6(1, 7, 1, 8, 1, 8) OrElse _
                            funComparaAteNivel6(1, 7, 1, 8, 6, 1) OrElse _
                             funComparaAteNivel6(1, 7, 2, 8, 1, 1) OrElse _
                              funComparaAteNivel6(1, 7, 2, 8, 1, 2) OrElse _
                               funComparaAteNivel6(1, 7, 2, 8, 1, 3)
    End Function


    ''' <summary>
    ''' From 2022 on, the level-5 pattern 1.7.1.4.50 is accepted alongside the older 1.7.1.8.5.1.
    ''' </summary>
    Public Function TotalizaTransfSalarioEducacao() As Boolean

        funValidaNaturezaReceita()
        If glbExercicio >= 2022 Then

            Return funComparaAteNivel6(1, 7, 1, 8, 5, 1) OrElse funComparaAteNivel5(1, 7, 1, 4, 50)

        Else
            Return funComparaAteNivel6(1, 7, 1, 8, 5, 1)
        End If
    End Function


    Public Function TotalizaTransfFNDE_PDDE() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            Return PodeTotalizarTransfFndePdde2022()

        Else

            Return PodeTotalizarTransfFndePdde()

        End If
    End Function

    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so the "551" destination check applies only to the
    ''' parenthesised yield group. Codes 1.7.1.8.5.2 and 1.7.1.4.51 pass with any destination.
    ''' Example: 1.3.2.1.0.1 with destination "552" returns False here, but it can pass in the PNAE
    ''' rule.
    ''' </summary>
    Private Function PodeTotalizarTransfFndePdde2022() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 2) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 51) OrElse _
                            (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                            funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 1) OrElse funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 3) OrElse funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso glfDestinacao = "551"
    End Function

    ''' <summary>
    ''' Before 2022 the result rests on one six-level pattern and ignores the destination.
    ''' </summary>
    Private Function PodeTotalizarTransfFndePdde() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 2)
    End Function


    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then applies the rule for the glbExercicio
    ''' year.
    ''' </summary>
    Public Function TotalizaTransfFNDE_PNAE() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            Return PodeTotalizarTransfFndePnae2022()
        Else
            Return PodeTotalizarTransfFndePnae()
        End If

    End Function

    ''' <summary>
    ''' Same layout as the PDDE rule. The first two patterns pass with any destination, and the
    ''' shared yield group needs destination "552".
    ''' </summary>
    Private Function PodeTotalizarTransfFndePnae2022() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 3) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 52) OrElse _
                            (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                            funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 1) OrElse funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 3) OrElse funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso glfDestinacao = "552"
    End Function

    Private Function PodeTotalizarTransfFndePnae() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 3)
    End Function


    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then applies the rule for the glbExercicio
    ''' year.
    ''' </summary>
    Public Function TotalizaTransfFNDE_PNATE() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            Return PodeTotalizarTransfFndePnate2022()

        Else

            Return PodeTotalizarTransfFndePnate()

        End If
    End Function

    ''' <summary>
    ''' The first two patterns pass with any destination, and the shared yield group counts only
    ''' with destination "553".
    ''' </summary>
    Private Function PodeTotalizarTransfFndePnate2022() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 4) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 53) OrElse _
                            (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                            funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 1) OrElse funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 3) OrElse funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso glfDestinacao = "553"

    End Function


    Private Function PodeTotalizarTransfFndePnate() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 4)
    End Function

    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then applies the rule for the glbExercicio
    ''' year.
    ''' </summary>
    Public Function TotalizaTransfFNDE_FNDE() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            Return PodeTotalizarTransfFnd2022()

        Else

            Return PodeTotalizarTransfFnd()

        End If
    End Function

    ''' <summary>
    ''' Accepts codes starting with level 1 = 2 as well as 1. No destination is checked, so yields
    ''' are not classified here.
    ''' </summary>
    Private Function PodeTotalizarTransfFnd2022() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 5, 5) OrElse _
                            funComparaAteNivel6(1, 7, 1, 8, 5, 6) OrElse _
                            funComparaAteNivel6(1, 7, 1, 8, 5, 7) OrElse _
                            funComparaAteNivel6(1, 7, 1, 8, 5, 8) OrElse _
                            funComparaAteNivel6(1, 7, 1, 8, 5, 9) OrElse _
                            funComparaAteNivel5(2, 4, 1, 8, 5) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 54) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 55) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 56) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 57) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 58) OrElse _
                            funComparaAteNivel5(1, 7, 1, 4, 59) OrElse _
                            funComparaAteNivel5(2, 4, 1, 2, 50)
    End Function

    ''' <summary>
    ''' Before 2022 only 1.7.1.8.5.9 counts. The 1.7.1.8.5.5 to .8 codes accepted in 2022 return
    ''' False here.
    ''' </summary>
    Private Function PodeTotalizarTransfFnd() As Boolean
        PodeTotalizarTransfFnd = funComparaAteNivel6(1, 7, 1, 8, 5, 9)
    End Function

    ''' <summary>
    ''' From 2022 on, matches the shared yield group (1.3.2.1.0.x, 1.3.2.1.x and 1.3.2.9.99) only
    ''' with destination "569". Earlier years always return False.
    ''' </summary>
    Public Function TotalizaAplicacaoFinanceiraRecursosFNDE() As Boolean
        funValidaNaturezaReceita()
        Dim podeDestinar As Boolean

        If glbExercicio >= 2022 Then

            ' The parentheses make the destination test apply to every pattern in the group.
            podeDestinar = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                glfDestinacao = "569"

        Else
            podeDestinar = False
        End If

        Return podeDestinar
    End Function

    ''' <summary>
    ''' Same yield group as the other application methods, restricted to destination "550". Years
    ''' before 2022 always return False.
    ''' </summary>
    Public Function TotalizaAplicacaoFinanceiraSalarioEducacao() As Boolean
        funValidaNaturezaReceita()

        Dim podeDestinar As Boolean

        If glbExercicio >= 2022 Then


            podeDestinar = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                glfDestinacao = "550"

        Else
            podeDestinar = False
        End If

        Return podeDestinar
    End Function

    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then applies the rule for the glbExercicio
    ''' year.
    ''' </summary>
    Public Function TotalizaConveniosEducacao() As Boolean

        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            Return PodeTotalizarConveniosEducacao2022()

        Else

            Return PodeTotalizarConveniosEducacao()

        End If
    End Function


    Private Function PodeTotalizarConveniosEducacao2022() As Boolean

        ' AndAlso binds tighter than OrElse, so the destination list 570/571/572/575 restricts
        ' only the last pattern, 1.9.2.2.1. Every other pattern in the chain passes with any
        ' destination. Example: 1.7.1.7.51 with destination "599" returns True.
        Return funComparaAteNivel6(1, 7, 1, 8, 10, 2) OrElse _
                funComparaAteNivel6(1, 7, 2, 8, 10, 2) OrElse _
                funComparaAteNivel6(1, 7, 3, 8, 10, 2) OrElse _
                funComparaAteNivel6(1, 7, 4, 8, 1, 2) OrElse _
                funComparaAteNivel6(1, 7, 6, 8, 1, 2) OrElse _
                funComparaAteNivel6(2, 4, 1, 8, 10, 2) OrElse _
                funComparaAteNivel6(2, 4, 2, 8, 10, 2) OrElse _
                funComparaAteNivel6(2, 4, 3, 8, 10, 2) OrElse _
                funComparaAteNivel6(2, 4, 4, 8, 1, 2) OrElse _
                funComparaAteNivel5(1, 7, 1, 7, 51) OrElse _
                funComparaAteNivel5(1, 7, 2, 4, 51) OrElse _
                funComparaAteNivel5(1, 7, 3, 2, 51) OrElse _
                funComparaAteNivel5(1, 7, 4, 1, 51) OrElse _
                funComparaAteNivel5(1, 7, 6, 1, 51) OrElse _
                funComparaAteNivel5(2, 4, 1, 4, 51) OrElse _
                funComparaAteNivel5(2, 4, 2, 2, 51) OrElse _
                funComparaAteNivel5(2, 4, 3, 2, 51) OrElse _
                funComparaAteNivel5(2, 4, 4, 1, 51) OrElse _
                funComparaAteNivel5(1, 9, 2, 2, 1) AndAlso (glfDestinacao = "570" OrElse _
                glfDestinacao = "571" OrElse _
                glfDestinacao = "572" OrElse _
                glfDestinacao = "575")
    End Function

    ''' <summary>
    ''' Before 2022 the patterns use level 6 = 2 under levels 1.7 and 2.4.1, but level 6 = 1 under
    ''' 2.4.2 and 2.4.3.
    ''' </summary>
    Private Function PodeTotalizarConveniosEducacao() As Boolean
        Return funComparaAteNivel6(1, 7, 1, 8, 10, 2) OrElse _
               funComparaAteNivel6(1, 7, 2, 8, 10, 2) OrElse _
               funComparaAteNivel6(1, 7, 3, 8, 10, 2) OrElse _
               funComparaAteNivel6(2, 4, 1, 8, 10, 2) OrElse _
               funComparaAteNivel6(2, 4, 2, 8, 10, 1) OrElse _
               funComparaAteNivel6(2, 4, 3, 8, 10, 1)
    End Function

    ''' <summary>
    ''' From 2022 on, the result collects the education-linked codes that no narrower category took.
    ''' Earlier years always return False.
    ''' </summary>
    Public Function TotalizaOutrasReceitasVinculadasEducacao() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            TotalizaOutrasReceitasVinculadasEducacao = funComparaAteNivel5(1, 7, 1, 8, 13) OrElse _
            funComparaAteNivel6(1, 7, 7, 8, 1, 2) OrElse _
             funComparaAteNivel5(2, 4, 2, 8, 5) OrElse _
             funComparaAteNivel6(2, 4, 6, 8, 1, 2) OrElse _
             funComparaAteNivel6(2, 4, 7, 8, 1, 2) OrElse _
             funComparaAteNivel5(1, 7, 2, 9, 52) OrElse _
             funComparaAteNivel5(1, 7, 9, 1, 51) OrElse _
             funComparaAteNivel5(1, 9, 2, 2, 51) OrElse _
             funComparaAteNivel5(2, 4, 2, 9, 51) OrElse _
             funComparaAteNivel5(2, 4, 6, 1, 51) OrElse _
             funComparaAteNivel5(2, 4, 9, 1, 51) OrElse _
                        (funComparaAteNivel5(1, 7, 1, 9, 56) AndAlso glfDestinacao = "544") OrElse _
                        ((funComparaAteNivel1(1) OrElse funComparaAteNivel1(2)) AndAlso _
                        Not (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                            funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                            funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                            funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                            funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                            funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                            (glfDestinacao = "576" OrElse _
                            glfDestinacao = "599"))

        Else
            TotalizaOutrasReceitasVinculadasEducacao = False
        End If
    End Function

    ''' <summary>
    ''' Yield group plus 1.9.2.2.1, all restricted to the convenio destinations 570, 571, 572 and
    ''' 575. 1.9.2.2.1 with those destinations also satisfies the last term of
    ''' PodeTotalizarConveniosEducacao2022. Years before 2022 always return False.
    ''' </summary>
    Public Function TotalizaAplicacaoFinanceiraRecursosConvenio() As Boolean
        funValidaNaturezaReceita()

        Dim podeDestinar As Boolean

        If glbExercicio >= 2022 Then


            podeDestinar = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 9, 99) OrElse _
                funComparaAteNivel5(1, 9, 2, 2, 1)) AndAlso _
                   (glfDestinacao = "570" OrElse _
                   glfDestinacao = "571" OrElse _
                   glfDestinacao = "572" OrElse _
                   glfDestinacao = "575")

        Else
            podeDestinar = False
        End If

        Return podeDestinar
    End Function
    ''' <summary>
    ''' Shared yield group restricted to destinations 576 and 599. Those same codes fail the final
    ''' group of TotalizaOutrasReceitasVinculadasEducacao, which excludes the yield group. Years
    ''' before 2022 always return False.
    ''' </summary>
    Public Function TotalizaAplicacaoFinanceiraOutrosRecursosEducacao() As Boolean
        funValidaNaturezaReceita()

        Dim podeDestinar As Boolean


        If glbExercicio >= 2022 Then

            podeDestinar = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                   (glfDestinacao = "576" OrElse _
                   glfDestinacao = "599")

        Else
            podeDestinar = False
        End If

        Return podeDestinar

    End Function

    ''' <summary>
    ''' Here the parentheses cover every pattern, so each needs destination "573". The yield part
    ''' lists only the level-5 forms 1.3.2.1.x and 1.3.2.9.99, so 1.3.2.1.0.x codes do not count.
    ''' Years before 2022 always return False.
    ''' </summary>
    Public Function TotalizaReceitaRoyaltiesDestinadosEducacao() As Boolean

        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            TotalizaReceitaRoyaltiesDestinadosEducacao = (funComparaAteNivel6(1, 7, 1, 2, 52, 1) OrElse _
               funComparaAteNivel6(1, 7, 1, 2, 52, 2) OrElse _
               funComparaAteNivel6(1, 7, 1, 2, 52, 3) OrElse _
               funComparaAteNivel6(1, 7, 1, 2, 52, 4) OrElse _
               funComparaAteNivel5(1, 7, 2, 2, 52) OrElse _
               funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
               funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
               funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
               funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
               funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                        glfDestinacao = "573"
        Else
            TotalizaReceitaRoyaltiesDestinadosEducacao = False
        End If

    End Function


    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then applies the rule for the glbExercicio
    ''' year.
    ''' </summary>
    Public Function TotalizaOperacoesCredEducacao() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            Return PodeTotalizarOperacoesCredEducacao2022()
        Else

            Return PodeTotalizarOperacoesCredEducacao()

        End If
    End Function

    Private Function PodeTotalizarOperacoesCredEducacao2022() As Boolean

        ' The four 2.1.x patterns pass with any destination. The parenthesised yield group counts
        ' only with destination "574".
        Return funComparaAteNivel6(2, 1, 1, 8, 1, 1) OrElse _
            funComparaAteNivel6(2, 1, 2, 8, 1, 1) OrElse _
            funComparaAteNivel5(2, 1, 1, 2, 50) OrElse _
            funComparaAteNivel5(2, 1, 2, 2, 50) OrElse _
            (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
            funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
            funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
            funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
            funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
            funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
            funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
            funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
            funComparaAteNivel5(1, 3, 2, 9, 99)) _
            AndAlso glfDestinacao = "574"

    End Function

    ''' <summary>
    ''' The second pattern uses level 6 = 2 under 2.1.2.8.1, while the 2022 rule uses 1 there.
    ''' </summary>
    Private Function PodeTotalizarOperacoesCredEducacao() As Boolean
        Return funComparaAteNivel6(2, 1, 1, 8, 1, 1) OrElse _
               funComparaAteNivel6(2, 1, 2, 8, 1, 2)
    End Function


    ''' <summary>
    ''' Raises an error when the revenue nature is empty, then applies the rule for the glbExercicio
    ''' year.
    ''' </summary>
    Public Function TotalizaFUNDEBTransferencias() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then
            Return PodeTotalizarFundebTransferencias2022()

        Else
            Return PodeTotalizarFundebTransferencias()
        End If
    End Function

    Private Function PodeTotalizarFundebTransferencias2022() As Boolean

        ' AndAlso binds tighter than OrElse, so 1.7.5.1.50 passes with any source code.
        ' 1.7.5.8.1.1 passes only when the full FonteDestinacao equals "1.540".
        Return funComparaAteNivel5(1, 7, 5, 1, 50) OrElse _
                funComparaAteNivel6(1, 7, 5, 8, 1, 1) AndAlso glfFonteDestinacao = "1.540"

    End Function

    ''' <summary>
    ''' Before 2022 no source code is checked.
    ''' </summary>
    Private Function PodeTotalizarFundebTransferencias() As Boolean
        Return funComparaAteNivel6(1, 7, 5, 8, 1, 1)
    End Function

    ''' <summary>
    ''' From 2022 on, counts the shared yield group only when the full source code is "1.540".
    ''' Earlier years always return False.
    ''' </summary>
    Public Function TotalizaRentabilidadeTransferenciaFUNDEB() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            TotalizaRentabilidadeTransferenciaFUNDEB = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                                          funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                                          funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                                          funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                                          funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                                          funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                                          funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                                          funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                                          funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                        glfFonteDestinacao = "1.540"
        Else
            TotalizaRentabilidadeTransferenciaFUNDEB = False

        End If

    End Function

    ''' <summary>
    ''' From 2022 on, accepts 1.7.1.5.51 or 1.7.1.8.9 only with source "1.541". The VAAT rule
    ''' accepts 1.7.1.8.9 too, and the source code decides between the two.
    ''' </summary>
    Public Function TotalizaComplementacaoRecursosVAAF() As Boolean

        funValidaNaturezaReceita()


        If glbExercicio >= 2022 Then

            TotalizaComplementacaoRecursosVAAF = (funComparaAteNivel5(1, 7, 1, 5, 51) OrElse _
                                                funComparaAteNivel5(1, 7, 1, 8, 9)) AndAlso _
                                            glfFonteDestinacao = "1.541"

        Else
            TotalizaComplementacaoRecursosVAAF = False

        End If

    End Function

    ''' <summary>
    ''' Shared yield group restricted to source "1.541". Years before 2022 always return False.
    ''' </summary>
    Public Function TotalizaRentabilidadeComplementacaoRecursosVAAF() As Boolean
        funValidaNaturezaReceita()


        If glbExercicio >= 2022 Then

            TotalizaRentabilidadeComplementacaoRecursosVAAF = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                                                                funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                                                                funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                                                                funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                                                            glfFonteDestinacao = "1.541"

        Else
            TotalizaRentabilidadeComplementacaoRecursosVAAF = False

        End If
    End Function

    ''' <summary>
    ''' From 2022 on, accepts 1.7.1.5.50 or 1.7.1.8.9 only with source "1.542". Earlier years always
    ''' return False.
    ''' </summary>
    Public Function TotalizaComplementacaoRecursosVAAT() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            TotalizaComplementacaoRecursosVAAT = (funComparaAteNivel5(1, 7, 1, 5, 50) OrElse _
                                        funComparaAteNivel5(1, 7, 1, 8, 9)) AndAlso
                                      glfFonteDestinacao = "1.542"

        Else
            TotalizaComplementacaoRecursosVAAT = False
        End If

    End Function

    ''' <summary>
    ''' Shared yield group restricted to source "1.542". Years before 2022 always return False.
    ''' </summary>
    Public Function TotalizaRentabilidadeComplementacaoRecursosVAAT() As Boolean
        funValidaNaturezaReceita()

        If glbExercicio >= 2022 Then

            TotalizaRentabilidadeComplementacaoRecursosVAAT = (funComparaAteNivel6(1, 3, 2, 1, 0, 1) OrElse _
                                                                funComparaAteNivel6(1, 3, 2, 1, 0, 2) OrElse _
                                                                funComparaAteNivel6(1, 3, 2, 1, 0, 3) OrElse _
                                                                funComparaAteNivel6(1, 3, 2, 1, 0, 5) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 1) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 2) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 3) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 1, 5) OrElse _
                                                                funComparaAteNivel5(1, 3, 2, 9, 99)) AndAlso _
                                                            glfFonteDestinacao = "1.542"
        Else
            TotalizaRentabilidadeComplementacaoRecursosVAAT = False

        End If
    End Function

    ''' <summary>
    ''' Has no year branch: the same six-level pattern applies to every exercise.
    ''' </summary>
    Public Function TotalizaFUNDEBComplemRecursos() As Boolean
        funValidaNaturezaReceita()

        Return funComparaAteNivel6(1, 7, 5, 8, 1, 2)
    End Function


    ''' <summary>
    ''' Converts only level 1, so the other levels may be empty or non-numeric here.
    ''' </summary>
    Private Function funComparaAteNivel1(ByVal parNivel1 As Short) As Boolean
        funComparaAteNivel1 = CDbl(locNivel1) = parNivel1
    End Function

    ''' <summary>
    ''' Converts each level with CDbl and compares it numerically, so "08" matches 8. AndAlso stops
    ''' at the first mismatch, leaving later levels unconverted. A level that is reached must hold a
    ''' number, because CDbl fails on empty or non-numeric text.
    ''' </summary>
    Private Function funComparaAteNivel5(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short) As Boolean
        funComparaAteNivel5 = CDbl(locNivel1) = parNivel1 AndAlso _
                CDbl(locNivel2) = parNivel2 AndAlso _
                CDbl(locNivel3) = parNivel3 AndAlso _
                CDbl(locNivel4) = parNivel4 AndAlso _
                CDbl(LocNivel5) = parNivel5
    End Function

    ''' <summary>
    ''' Same as the five-level check plus level 6. A parNivel5 of 0 requires level 5 to convert to
    ''' zero, as in the 1.3.2.1.0.x yield patterns.
    ''' </summary>
    Private Function funComparaAteNivel6(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, ByVal parNivel6 As Short) As Boolean
        funComparaAteNivel6 = CDbl(locNivel1) = parNivel1 AndAlso _
                CDbl(locNivel2) = parNivel2 AndAlso _
                CDbl(locNivel3) = parNivel3 AndAlso _
                CDbl(locNivel4) = parNivel4 AndAlso _
                CDbl(LocNivel5) = parNivel5 AndAlso _
                CDbl(locNivel6) = parNivel6
    End Function

    ''' <summary>
    ''' Seven-level variant used by the year-2018 TotalizaNaturezaReceita table. Level 8 is never
    ''' compared.
    ''' </summary>
    Private Function funComparaAteNivel7(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, ByVal parNivel6 As Short, ByVal parNivel7 As Short) As Boolean
        funComparaAteNivel7 = CDbl(locNivel1) = parNivel1 AndAlso _
                CDbl(locNivel2) = parNivel2 AndAlso _
                CDbl(locNivel3) = parNivel3 AndAlso _
                CDbl(locNivel4) = parNivel4 AndAlso _
                CDbl(LocNivel5) = parNivel5 AndAlso _
                CDbl(locNivel6) = parNivel6 AndAlso _
                CDbl(locNivel7) = parNivel7
    End Function
    ''' <summary>
    ''' Raises error 9999 when the nature is empty or was never set, since VB treats Nothing and ""
    ''' as equal here. The Boolean result is never assigned, so callers act only on the raised
    ''' error.
    ''' </summary>
    Private Function funValidaNaturezaReceita() As Boolean
        If locNaturezaReceita = vbNullString Then
            Err.Raise(9999, vbEmpty, "Não foi informado a natureza da receita (clsGastosEnsino).")
        End If
    End Function

    ''' <summary>
    ''' From 2018 on, the result is the union of the three FPM alineas from the _2018 table.
    ''' </summary>
    Public Function CotaParteFPM() As Boolean
        If locExercicio <= 2017 Then

            ' Mixes Boolean and Short operands. Since And binds tighter than Or, a nonzero
            ' CotaParteValida(2, 11) alone makes the result True whatever glfIdNivel and the
            ' levels hold. All three table scans run on each call.
            CotaParteFPM = (glfIdNivel = 1 And locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "2") And CotaParteValida(2, 1) Or _
                            (glfIdNivel = 1 And locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1") And CotaParteValida(2, 10) Or _
                            CotaParteValida(2, 11)
        Else
            CotaParteFPM = TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_b) Or _
                               TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_d) Or _
                       TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_e)
        End If

    End Function

    ''' <summary>
    ''' Up to 2017 it requires glfIdNivel = 1, code 1.7.2.1.1.2 and a RelLRFRCLAnalitica match for
    ''' account 1. From 2018 on it uses the FPM_Alinea_b pattern.
    ''' </summary>
    Public Function CotaParteFPM_Alinea_b() As Boolean
        If locExercicio <= 2017 Then
            CotaParteFPM_Alinea_b = glfIdNivel = 1 And locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "2" And CotaParteValida(2, 1) <> 0
        Else
            CotaParteFPM_Alinea_b = TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_b)
        End If
    End Function

    Public Function CotaParteFPM_Alinea_d() As Boolean
        If locExercicio <= 2017 Then
            CotaParteFPM_Alinea_d = glfIdNivel = 1 And locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And CotaParteValida(2, 10) <> 0
        Else
            CotaParteFPM_Alinea_d = TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_d)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 the result rests only on the table lookup for account 11, with no level or
    ''' glfIdNivel test.
    ''' </summary>
    Public Function CotaParteFPM_Alinea_e() As Boolean
        If locExercicio <= 2017 Then
            CotaParteFPM_Alinea_e = CotaParteValida(2, 11) <> 0
        Else
            CotaParteFPM_Alinea_e = TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_e)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017, the first group requires glfIdNivel = 1 and level 6 of 1 or 3 under 1.7.2.2.1.
    ''' The second group accepts any code under 1.7.2.2.1 with a table match for account 2, whatever
    ''' glfIdNivel holds. The combined Short is then tested against 0.
    ''' </summary>
    Public Function CotaParteICMS() As Boolean
        If locExercicio <= 2017 Then
            CotaParteICMS = ((glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And (locNivel6 = "1" Or locNivel6 = "3"))) _
                            Or (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1") And CotaParteValida(2, 2)) <> 0
        Else
            CotaParteICMS = TotalizaNaturezaReceita(Receitas_Ensino.ICMS)
        End If

    End Function
    ''' <summary>
    ''' Up to 2017 it is a pure level test on 1.7.2.1.36 with glfIdNivel = 1, and it does no table
    ''' lookup.
    ''' </summary>
    Public Function CotaParteICMSDesoneracao() As Boolean
        If locExercicio <= 2017 Then
            CotaParteICMSDesoneracao = glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "36")
        Else
            CotaParteICMSDesoneracao = TotalizaNaturezaReceita(Receitas_Ensino.ICMSDesoneracao)
        End If
    End Function
    ''' <summary>
    ''' Up to 2017 it tests glfIdNivel = 1 with code 1.7.2.2.1.4. From 2018 on it uses the IPI
    ''' pattern.
    ''' </summary>
    Public Function CotaParteIPI() As Boolean
        If locExercicio <= 2017 Then
            CotaParteIPI = glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "4")
        Else
            CotaParteIPI = TotalizaNaturezaReceita(Receitas_Ensino.IPI)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 it tests glfIdNivel = 1 with code 1.7.2.1.1.5. From 2018 on it uses the
    ''' ITR_CotaParte pattern.
    ''' </summary>
    Public Function CotaParteITR() As Boolean
        If locExercicio <= 2017 Then
            CotaParteITR = glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "5")
        Else
            CotaParteITR = TotalizaNaturezaReceita(Receitas_Ensino.ITR_CotaParte)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 it tests glfIdNivel = 1 with code 1.7.2.2.1.2. From 2018 on it uses the IPVA
    ''' pattern.
    ''' </summary>
    Public Function CotaParteIPVA() As Boolean
        If locExercicio <= 2017 Then
            CotaParteIPVA = glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "2")
        Else
            CotaParteIPVA = TotalizaNaturezaReceita(Receitas_Ensino.IPVA)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 it tests glfIdNivel = 1 with code 1.7.2.1.1.32. From 2018 on it uses the IOFOuro
    ''' pattern.
    ''' </summary>
    Public Function CotaParteIOFOuro() As Boolean
        If locExercicio <= 2017 Then
            CotaParteIOFOuro = glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "32")
        Else
            CotaParteIOFOuro = TotalizaNaturezaReceita(Receitas_Ensino.IOFOuro)
        End If
    End Function

    ''' <summary>
    ''' The only CotaParte method that raises an error first when the revenue nature is empty.
    ''' </summary>
    Public Function CotaParteFundeb() As Boolean
        funValidaNaturezaReceita()

        If locExercicio <= 2017 Then
            ' And binds tighter than Or, so glfIdNivel = 0 alone returns True for any code. With
            ' glfIdNivel = 2 only the three listed five-level patterns count, and with glfIdNivel
            ' = 1 the result is False.
            CotaParteFundeb = glfIdNivel = 0 Or _
                    glfIdNivel = 2 And (locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "2" And LocNivel5 = "1") Or _
                    glfIdNivel = 2 And (locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "8") Or _
                    glfIdNivel = 2 And (locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "8")
        Else
            ' From 2018 on, the eight transfer patterns are joined with non-short-circuit Or, so
            ' every comparison runs. Levels 1 to 6 must therefore hold numbers whenever the
            ' earlier levels match.
            CotaParteFundeb = funComparaAteNivel6(1, 7, 1, 8, 1, 2) Or _
                                funComparaAteNivel6(1, 7, 1, 8, 1, 3) Or _
                                funComparaAteNivel6(1, 7, 1, 8, 1, 4) Or _
                                funComparaAteNivel6(1, 7, 2, 8, 1, 1) Or _
                                funComparaAteNivel6(1, 7, 1, 8, 6, 1) Or _
                                funComparaAteNivel6(1, 7, 2, 8, 1, 3) Or _
                                funComparaAteNivel6(1, 7, 1, 8, 1, 5) Or _
                                funComparaAteNivel6(1, 7, 2, 8, 1, 2)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 this is a plain level test on 1.7.2.1.1.2, unlike CotaParteFPM, which needs
    ''' glfIdNivel and table lookups.
    ''' </summary>
    Public Function CotaParteFPM_Fundeb() As Boolean
        If locExercicio <= 2017 Then
            CotaParteFPM_Fundeb = (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "2")
        Else
            CotaParteFPM_Fundeb = TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_b) Or _
                            TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_d) Or _
                    TotalizaNaturezaReceita(Receitas_Ensino.FPM_Alinea_e)

        End If
    End Function

    ''' <summary>
    ''' Up to 2017 the first group needs no glfIdNivel. The second needs glfIdNivel = 1 and a table
    ''' match for account 2, and its table scan runs even when the first group already matched.
    ''' </summary>
    Public Function CotaParteICMS_Fundeb() As Boolean
        If locExercicio <= 2017 Then
            CotaParteICMS_Fundeb = ((locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And (locNivel6 = "1" Or locNivel6 = "3"))) _
                             Or (glfIdNivel = 1 And (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1") And CotaParteValida(2, 2))
        Else
            CotaParteICMS_Fundeb = TotalizaNaturezaReceita(Receitas_Ensino.ICMS)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 it is the level test on 1.7.2.1.36 without the glfIdNivel condition used by
    ''' CotaParteICMSDesoneracao.
    ''' </summary>
    Public Function CotaParteICMSDesonera_Fundeb() As Boolean
        If locExercicio <= 2017 Then
            CotaParteICMSDesonera_Fundeb = (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "36")
        Else
            CotaParteICMSDesonera_Fundeb = TotalizaNaturezaReceita(Receitas_Ensino.ICMSDesoneracao)
        End If
    End Function

    ''' <summary>
    ''' Up to 2017 it is the level test on 1.7.2.2.1.4 for any glfIdNivel.
    ''' </summary>
    Public Function CotaParteIPI_Fundeb() As Boolean
        If locExercicio <= 2017 Then
            CotaParteIPI_Fundeb = (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "4")
        Else
            CotaParteIPI_Fundeb = TotalizaNaturezaReceita(Receitas_Ensino.IPI)
        End If

    End Function

    ''' <summary>
    ''' Up to 2017, code 1.7.2.1.1.5 counts for any glfIdNivel. The three other patterns, the same
    ''' as in CotaParteFundeb, count only when glfIdNivel = 2.
    ''' </summary>
    Public Function CotaParteITR_Fundeb() As Boolean
        If locExercicio <= 2017 Then
            CotaParteITR_Fundeb = (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "1" And LocNivel5 = "1" And locNivel6 = "5") _
                              Or (glfIdNivel = 2 And locNivel1 = "1" And locNivel2 = "1" And locNivel3 = "1" And locNivel4 = "2" And LocNivel5 = "1") _
                                              Or (glfIdNivel = 2 And locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "1" And LocNivel5 = "8") _
                                          Or (glfIdNivel = 2 And locNivel1 = "1" And locNivel2 = "9" And locNivel3 = "1" And locNivel4 = "3" And LocNivel5 = "8")
        Else
            CotaParteITR_Fundeb = TotalizaNaturezaReceita(Receitas_Ensino.ITR_CotaParte)

        End If
    End Function

    ''' <summary>
    ''' Up to 2017 it is the level test on 1.7.2.2.1.2 for any glfIdNivel. From 2018 on it uses the
    ''' IPVA pattern.
    ''' </summary>
    Public Function CotaParteIPVA_Fundeb() As Boolean
        If locExercicio <= 2017 Then
            CotaParteIPVA_Fundeb = (locNivel1 = "1" And locNivel2 = "7" And locNivel3 = "2" And locNivel4 = "2" And LocNivel5 = "1" And locNivel6 = "2")
        Else
            CotaParteIPVA_Fundeb = TotalizaNaturezaReceita(Receitas_Ensino.IPVA)
        End If
    End Function


End Class
