''' <summary>
''' Loads the Prefeitura settings (country, state and, for the LC system, municipality, hours, TCE
''' code and CNPJ) and exposes them through read-only properties. Inicializa picks a loader by
''' glbSistema.Sistema. The loaders read from the Prefeitura table, from stored parameters, or from
''' both, and each fills only some fields. After the loader runs, the state enum is derived from
''' sgUF. Fields a loader does not fill keep their previous or default values.
''' </summary>
Public Class clsPrefeitura

    ''' <summary>
    ''' Hour values as stored in the Prefeitura table; only InicializaLC fills them.
    ''' </summary>
    Dim _hrTerminoTarde As Int16
    Dim _hrInicioTarde As Int16
    Dim _hrTerminoManha As Int16
    Dim _hrInicioManha As Int16

    Dim _cdPais As Short
    Dim _cdUF As Short
    Dim _IdUF As Int16
    '30/10/2019 - 54813 - CAMPANHA - SICOM
    Dim _sgUF As String
    Dim _nmUF As String
    ''' <summary>
    ''' Derived from sgUF at the end of Inicializa; set to Nenhuma when the abbreviation matches no
    ''' enum description.
    ''' </summary>
    Dim _UF As enuUF
    Dim _cdMunicipio As Integer
    Dim _nmMunicipio As String

    Dim _cdMunicipioTCE As Integer

    Dim _CNPJ As String
    '15/10/2010 - Mudança do número do edital do município
    Dim _EditalBrivoNor As Boolean
    Dim _nmPrefeitura As String

    Public Sub Inicializa()

        ' A system other than AF, CM, PP or LC runs no loader, so only _UF is recomputed, from
        ' whatever sgUF already holds.
        Select Case glbSistema.Sistema
            Case enuSistemas.AF
                Me.InicializaAF()
            Case enuSistemas.CM
                Me.InicializaCM()
            Case enuSistemas.PP
                Me.InicializaPP()
            Case enuSistemas.LC
                Me.InicializaLC()

        End Select

        ' Must follow the loader because it reads the sgUF that the loader sets; the abbreviation
        ' is upper-cased before the lookup.
        _UF = CShort(clsEnumValueUtils.BuscaEnumPelaDescricao(UCase(Me.sgUF), enuUF.Nenhuma))

    End Sub

    Private Sub InicializaLC()

        ' Reads the Prefeitura row. The LEFT JOIN keeps it even when no state matches country,
        ' code and abbreviation, and COALESCE then gives IdUF 0.
        Using qry As New clsQuery("", Nothing)
            qry.Append(" SELECT  P.cdPais")
            qry.Append("       , P.cdUF ")
            qry.Append("       , P.sgUF ")
            qry.Append("       , coalesce(UF.ID,0) as IdUF ")
            qry.Append("       , P.hrInicioManha")
            qry.Append("       , P.hrTerminoManha")
            qry.Append("       , P.hrInicioTarde")
            qry.Append("       , P.hrTerminoTarde")
            qry.Append("       , P.cdMunicipio")
            qry.Append("       , P.nmPrefeitura")
            qry.Append("       , P.cdMunicipioTCE")
            qry.Append("       , P.nmPrefeitura")
            qry.Append("       , P.nrCNPJ")
            qry.Append(" FROM Prefeitura P ")
            qry.Append(" LEFT JOIN UnidadeFederacao UF ON UF.cdPais = P.cdPais")
            qry.Append("                                AND UF.cdUF = P.cdUF ")
            qry.Append("                                AND UF.sgUF = P.sgUF")
            qry.Open("", -1)

            ' With no row, every field keeps its previous value.
            If qry.HasRecords Then
                _cdPais = CShort(qry("cdPais").AsInteger)
                _IdUF = CShort(qry("IdUF").AsInteger)
                _cdUF = CShort(qry("cdUF").AsInteger)
                _sgUF = qry("sgUF").AsString
                _hrInicioManha = qry("hrInicioManha").AsShort
                _hrTerminoManha = qry("hrTerminoManha").AsShort
                _hrInicioTarde = qry("hrInicioTarde").AsShort
                _hrTerminoTarde = qry("hrTerminoTarde").AsShort
                _cdMunicipio = qry("cdMunicipio").AsInteger
                _cdMunicipioTCE = qry("cdMunicipioTCE").AsInteger
                ' _nmMunicipio takes the nmPrefeitura column; this loader does not set nmUF.
                _nmMunicipio = qry("nmPrefeitura").AsString
                ' The CNPJ is stored already formatted by fugFormataCNPJ.
                _CNPJ = fugFormataCNPJ(CStr(qry("nrCNPJ").Value))
            End If

        End Using

        'edital ES - Número de Processo
        _EditalBrivoNor = False
        ' The flag was reset just above. It becomes True only when UF reads as ES and the
        ' parameter row's dsValor equals TRUE in any letter case; a missing parameter leaves it
        ' False.
        If Me.UF = enuUF.ES Then
            Using qry As New clsQuery("", Nothing)
                qry.Append("SELECT DSVALOR")
                qry.Append("  FROM PARAMETROSGERAIS")
                qry.Append(" WHERE DSCHAVE = 'EditalLanleLio'")
                qry.Open("", -1)

                If qry.HasRecords AndAlso UCase(qry("dsValor").AsString) = "TRUE" Then
                    _EditalBrivoNor = True
                End If

            End Using

        End If

    End Sub

    Private Sub InicializaPP()

        ' The abbreviation comes from the UF parameter and drives the lookup. If no state matches,
        ' cdPais, cdUF and nmUF keep their earlier values.
        _sgUF = funLeParametro("UF")

        Using qry As New clsQuery("", Nothing)
            ' TOP 1 keeps a single row should the abbreviation match more than one state.
            qry.Append("SELECT TOP 1 cdPais, cdUF, nmUF")
            qry.Append("  FROM UNIDADEFEDERACAO")
            qry.Append(" WHERE sgUF = {0}", clsSQL.StringToSQL(Me.sgUF, False))
            qry.Open("", -1)

            If qry.HasRecords Then
                _cdPais = qry("cdPais").AsShort()
                _cdUF = qry("cdUF").AsShort()
                _nmUF = qry("nmUF").AsString()
            End If
        End Using
    End Sub


    Private Sub InicializaCM()

        ' CShort throws on a non-numeric parameter value. Nothing here catches it, so it
        ' propagates out of Inicializa.
        _cdPais = CShort(funLeParametro("cdPais"))
        _cdUF = CShort(funLeParametro("cdUF"))

        Using qry As New clsQuery("", Nothing)
            qry.Append("SELECT TOP 1 sgUF, nmUF")
            qry.Append("  FROM UNIDADEFEDERACAO")
            qry.Append(" WHERE cdPais = {0}", Me.cdPais)
            qry.Append("   AND cdUF = {0}", Me.cdUF)
            qry.Open("", -1)

            If qry.HasRecords Then
                _sgUF = qry("sgUF").AsString()
                _nmUF = qry("nmUF").AsString()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same steps as InicializaCM, except the state code is read from the parameter key cdUf.
    ''' </summary>
    Private Sub InicializaAF()
        _cdPais = CShort(funLeParametro("cdPais"))
        _cdUF = CShort(funLeParametro("cdUf"))

        Using qry As New clsQuery("", Nothing)
            qry.Append("SELECT TOP 1 sgUF, nmUF")
            qry.Append("  FROM UNIDADEFEDERACAO")
            qry.Append(" WHERE cdPais = {0}", Me.cdPais)
            qry.Append("   AND cdUF = {0}", Me.cdUF)
            qry.Open("", -1)

            If qry.HasRecords Then
                _sgUF = qry("sgUF").AsString()
                _nmUF = qry("nmUF").AsString()
            End If
        End Using
    End Sub


    ''' <summary>
    ''' None of these properties has a setter; their values change only through Inicializa.
    ''' </summary>
    Public ReadOnly Property hrTerminoTarde() As Int16
        Get
            hrTerminoTarde = _hrTerminoTarde
        End Get
    End Property

    Public ReadOnly Property hrInicioTarde() As Int16
        Get
            hrInicioTarde = _hrInicioTarde
        End Get
    End Property

    Public ReadOnly Property hrTerminoManha() As Int16
        Get
            hrTerminoManha = _hrTerminoManha
        End Get
    End Property

    Public ReadOnly Property hrInicioManha() As Int16
        Get
            hrInicioManha = _hrInicioManha
        End Get
    End Property

    Public ReadOnly Property cdPais() As Short
        Get
            cdPais = _cdPais
        End Get
    End Property

    Public ReadOnly Property cdUF() As Short
        Get
            cdUF = _cdUF
        End Get
    End Property

    ''' <summary>
    ''' 0 when InicializaLC found no matching state; the other loaders do not set it.
    ''' </summary>
    Public ReadOnly Property IdUF() As Int16
        Get
            IdUF = _IdUF
        End Get
    End Property

    '30/10/2019 - 54813 - CAMPANHA - SICOM
    Public ReadOnly Property sgUF() As String
        Get
            sgUF = _sgUF
        End Get
    End Property

    Public ReadOnly Property nmUF() As String
        Get
            nmUF = _nmUF
        End Get
    End Property

    '30/10/2019 - 54813 - CAMPANHA - SICOM
    Public ReadOnly Property UF() As enuUF
        Get
            UF = _UF
        End Get
    End Property

    Public ReadOnly Property cdMunicipio() As Integer
        Get
            cdMunicipio = _cdMunicipio
        End Get
    End Property

    Public ReadOnly Property nmMunicipio() As String
        Get
            nmMunicipio = _nmMunicipio
        End Get
    End Property

    Public ReadOnly Property cdMunicipioTCE() As Integer
        Get
            cdMunicipioTCE = _cdMunicipioTCE
        End Get
    End Property

    Public ReadOnly Property CNPJ() As String
        Get
            CNPJ = _CNPJ
        End Get
    End Property

    '15/10/2010 - Mudança do número do edital do município
    Public ReadOnly Property EditalBrivoNor() As Boolean
        Get
            EditalBrivoNor = _EditalBrivoNor
        End Get
    End Property

    Public ReadOnly Property nmPrefeitura() As String
        Get
            nmPrefeitura = _nmPrefeitura
        End Get
    End Property

End Class
