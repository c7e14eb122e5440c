' Collects the options for choosing people linked to the current company's registration (type and
' number), turns them into SQL, and copies the chosen keys into a work table named per user. The
' constructor defines the container's columns, reads the company's registration, counts the
' companies that share it and fixes the work table's name. Seleciona passes this object to a form,
' which fills the properties. GeraSelecao then picks MontaComandoSql or MontaComandoSqlComFiltro
' by Filtro, drops any earlier work table, runs SELECT INTO and returns the table's name. Dispose
' drops that table again.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

''' <summary>
''' Disposing is what drops the work table, so callers should wrap instances in Using or call
''' Dispose once the table name returned by GeraSelecao is no longer needed.
''' </summary>
Public Class clsSelecionaPessoa
    Implements IDisposable

    'Variaveis Privadas
    Private glcGravouParametros As Boolean 'Guarda se os parametros foram gravados
    ''' <summary>
    ''' The query builders compare this with 0. False adds a P.cdEmpresa = glbCdEmpresa condition;
    ''' True keeps every company with the same registration.
    ''' </summary>
    Private glcEmpresasCNPJ As Boolean 'Salva a marcação de pegar todos as empresas com o mesmo CNPJ
    ''' <summary>
    ''' Together with glcComContrato this forms a 0/1 pair that picks one of four query shapes in
    ''' both builders. Any other value matches no branch, and the builders then return an empty
    ''' string.
    ''' </summary>
    Private glcSemContrato As Short
    Private glcGeraNisPadrao As Short
    ''' <summary>
    ''' When 1, brings in people with a matching row in GPview_eSocial_EmpresaFuncionario, subject
    ''' to the admission and dismissal filters.
    ''' </summary>
    Private glcComContrato As Short
    ''' <summary>
    ''' When 1, adds a DtAdmissao range from glcDtDe to glcDtAte to every contract condition, with
    ''' both ends inclusive.
    ''' </summary>
    Private glcAdmitidosPeriodoDe As Short
    ''' <summary>
    ''' When 1, keeps only contracts whose dtRescisao is on or after glcDtRescisao. A null
    ''' dtRescisao is read as 12/31/2999, so open contracts always pass.
    ''' </summary>
    Private glcNaoConsideraDemitidosAnterior As Short
    ''' <summary>
    ''' When 1 and contracts are selected, adds a UNION branch joined to the dependents view. It has
    ''' no effect while glcComContrato is 0.
    ''' </summary>
    Private glcIncluiDependentes As Short
    ''' <summary>
    ''' Loaded from Empresa by zzzLeituraEmpresa during construction and pasted as a literal into
    ''' each query's nrInscricao condition.
    ''' </summary>
    Private glcNrInscricao As Double
    Private glcTpInscricao As Short
    Private glcDtDe As Date
    Private glcDtAte As Date
    Private glcDtRescisao As Date
    ''' <summary>
    ''' With P, GeraSelecao builds the filtered query and the work table. With E it only builds the
    ''' filtered query. Any other value builds the unfiltered query and the table.
    ''' </summary>
    Private glcFiltro As String = ""
    ''' <summary>
    ''' Holds previously picked people. MontaComandoSqlComFiltro and zzzTabTemporaria_InseredoGrid
    ''' read it from its current row to EOF.
    ''' </summary>
    Private glcPessoas As New clsContainer
    ''' <summary>
    ''' The number of rows in GPview_eSocial_Empresa with the same registration type and number as
    ''' the current company. It is filled once during construction.
    ''' </summary>
    Private glcnrEmpresadaInscricao As Short
    Private glcSalvouParametros As Boolean = False
    ''' <summary>
    ''' This flag and the next two default to True and are only stored and returned through the
    ''' *Enable properties. No SQL builder here reads them.
    ''' </summary>
    Private glcTodasEmpresas As Boolean = True
    Private glcSemRegistroContrato As Boolean = True
    Private glcComRegistroContrato As Boolean = True
    ''' <summary>
    ''' Becomes True as soon as any in* write-only setter is used and is never reset here.
    ''' </summary>
    Private glcParametrosInicias As Boolean
    ''' <summary>
    ''' Fixed once in the constructor. GeraSelecao, the drop and the create all use this same name.
    ''' </summary>
    Private glcNomeTabelaTemporaria As String = ""
    Private glcNmPessoa As String = ""
    ''' <summary>
    ''' No SQL builder here reads these two payment dates; they are only stored and returned.
    ''' </summary>
    Private glcDtPagamentoEEDe As Date
    Private glcDtPagamentoEEAte As Date
    ''' <summary>
    ''' Declared without a type, so it returns the Boolean flag boxed as Object.
    ''' </summary>
    Public ReadOnly Property ParametrosInicias
        Get
            ParametrosInicias = glcParametrosInicias
        End Get
    End Property

    Public Property inSemContratoEnable() As Boolean
        Get
            inSemContratoEnable = glcSemRegistroContrato
        End Get
        Set(valor As Boolean)
            glcSemRegistroContrato = valor
        End Set
    End Property

    Public Property inComContratoEnable() As Boolean
        Get
            inComContratoEnable = glcComRegistroContrato
        End Get
        Set(valor As Boolean)
            glcComRegistroContrato = valor
        End Set
    End Property

    Public Property inEmpresasCNPJEnable() As Boolean
        Get
            inEmpresasCNPJEnable = glcTodasEmpresas
        End Get
        Set(valor As Boolean)
            glcTodasEmpresas = valor
        End Set
    End Property

    ''' <summary>
    ''' Hands this instance to the selection form, so values chosen there land in these properties.
    ''' Using disposes the form once MostraJanela returns.
    ''' </summary>
    Public Sub Seleciona()

        Using fSeleciona As New frmSelecionaPessoa

            fSeleciona.MostraJanela(Me)

        End Using

    End Sub

    Public Property SalvouParametros() As Boolean
        Get
            SalvouParametros = glcSalvouParametros
        End Get
        Set(valor As Boolean)
            glcSalvouParametros = valor
        End Set
    End Property

    ''' <summary>
    ''' A container assigned here skips the AddField setup done in the constructor. It must still
    ''' carry cdPessoa, cdEmpresa, tpInscricao and nrInscricao, because the filtered query and the
    ''' grid insert read those fields by name.
    ''' </summary>
    Public Property Pessoas() As clsContainer
        Get
            Pessoas = glcPessoas
        End Get
        Set(ByVal vData As clsContainer)
            glcPessoas = vData
        End Set
    End Property

    Public Property EmpresasCNPJ() As Boolean
        Get
            EmpresasCNPJ = glcEmpresasCNPJ
        End Get
        Set(ByVal vData As Boolean)
            glcEmpresasCNPJ = vData
        End Set
    End Property

    Public Property SemContrato() As Short
        Get
            SemContrato = glcSemContrato
        End Get
        Set(ByVal vData As Short)
            glcSemContrato = vData
        End Set
    End Property

    Public Property GeraNisPadrao() As Short
        Get
            GeraNisPadrao = glcGeraNisPadrao
        End Get
        Set(ByVal vData As Short)
            glcGeraNisPadrao = vData
        End Set
    End Property
   

    Public Property ComContrato() As Short
        Get
            ComContrato = glcComContrato
        End Get
        Set(ByVal vData As Short)
            glcComContrato = vData
        End Set
    End Property

    ''' <summary>
    ''' A Short is stored into a Boolean under Option Strict Off: 0 becomes False and any other
    ''' value becomes True. For example, inEmpresasCNPJ = 1 reads back as True, and the cdEmpresa
    ''' condition is then left out of every query.
    ''' </summary>
    Public WriteOnly Property inEmpresasCNPJ() As Short
        Set(ByVal vData As Short)
            glcEmpresasCNPJ = vData
            glcParametrosInicias = True
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the value, this marks ParametrosInicias, as do the other two in* setters.
    ''' </summary>
    Public WriteOnly Property inSemContrato() As Short
        Set(ByVal vData As Short)
            glcSemContrato = vData
            glcParametrosInicias = True
        End Set
    End Property

    Public WriteOnly Property inComContrato() As Short
        Set(ByVal vData As Short)
            glcComContrato = vData
            glcParametrosInicias = True
        End Set
    End Property

    Public Property Filtro() As String
        Get
            Filtro = glcFiltro
        End Get
        Set(ByVal vData As String)
            glcFiltro = vData
        End Set
    End Property

    Public Property AdmitidosPeriodoDe() As Short
        Get
            AdmitidosPeriodoDe = glcAdmitidosPeriodoDe
        End Get
        Set(ByVal vData As Short)
            glcAdmitidosPeriodoDe = vData
        End Set
    End Property

    Public Property NaoConsideraDemitidosAnterior() As Short
        Get
            NaoConsideraDemitidosAnterior = glcNaoConsideraDemitidosAnterior
        End Get
        Set(ByVal vData As Short)
            glcNaoConsideraDemitidosAnterior = vData
        End Set
    End Property

    Public Property IncluiDependentes() As Short
        Get
            IncluiDependentes = glcIncluiDependentes
        End Get
        Set(ByVal vData As Short)
            glcIncluiDependentes = vData
        End Set
    End Property

    Public Property nrInscricao() As Double
        Get
            nrInscricao = glcNrInscricao
        End Get
        Set(ByVal vData As Double)
            glcNrInscricao = vData
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = glcTpInscricao
        End Get
        Set(ByVal vData As Short)
            glcTpInscricao = vData
        End Set
    End Property

    ''' <summary>
    ''' Lower bound of the admission range. Both bounds are used only when AdmitidosPeriodoDe is 1.
    ''' </summary>
    Public Property dtDe() As Date
        Get
            dtDe = glcDtDe
        End Get
        Set(ByVal vData As Date)
            glcDtDe = vData
        End Set
    End Property

    Public Property dtAte() As Date
        Get
            dtAte = glcDtAte
        End Get
        Set(ByVal vData As Date)
            glcDtAte = vData
        End Set
    End Property

    ''' <summary>
    ''' Cut-off for NaoConsideraDemitidosAnterior. The comparison is &gt;=, so a contract ending on
    ''' that same day is still kept.
    ''' </summary>
    Public Property dtRescisao() As Date
        Get
            dtRescisao = glcDtRescisao
        End Get
        Set(ByVal vData As Date)
            glcDtRescisao = vData
        End Set
    End Property

    Public Property dtPagamentoEEDe() As Date
        Get
            dtPagamentoEEDe = glcDtPagamentoEEDe
        End Get
        Set(ByVal vData As Date)
            glcDtPagamentoEEDe = vData
        End Set
    End Property

    Public Property dtPagamentoEEAte() As Date
        Get
            dtPagamentoEEAte = glcDtPagamentoEEAte
        End Get
        Set(ByVal vData As Date)
            glcDtPagamentoEEAte = vData
        End Set
    End Property


    ''' <summary>
    ''' Read-only; zzzLeituraEmpresa is its only writer.
    ''' </summary>
    Public ReadOnly Property nrEmpresadaInscricao() As Short
        Get
            nrEmpresadaInscricao = glcnrEmpresadaInscricao
        End Get
    End Property

    ''' <summary>
    ''' Builds the unfiltered query from the current field values. The SemContrato/ComContrato pair
    ''' picks the shape: 0/0 gives every person with the registration, 1/0 only those without a
    ''' contract row, 0/1 only those with one, and 1/1 the UNION of both. Each If rebuilds the
    ''' string from scratch, and the four conditions are disjoint, so at most one runs.
    ''' </summary>
    Public Function MontaComandoSql() As String

        MontaComandoSql = ""

        ' Example: nrInscricao 12345678, tpInscricao 1, EmpresasCNPJ False and glbCdEmpresa 3 give
        ' WHERE P.nrInscricao = 12345678 AND P.tpInscricao = 1 AND P.cdEmpresa = 3.
        If glcSemContrato = 0 And glcComContrato = 0 Then

            MontaComandoSql = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
            MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa AS P"
            MontaComandoSql = MontaComandoSql & " WHERE P.nrInscricao = " & glcNrInscricao
            MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then MontaComandoSql = MontaComandoSql & " AND P.cdEmpresa = " & glbCdEmpresa


        End If

        If glcSemContrato = 1 And glcComContrato = 0 Then

            MontaComandoSql = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa,P.NrCpf"
            MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa P"
            ' The NOT IN subquery is correlated on registration, company and person. A person
            ' therefore counts as without contract only if no contract row exists for that same
            ' company and registration.
            MontaComandoSql = MontaComandoSql & " WHERE cdPessoa NOT IN"
            MontaComandoSql = MontaComandoSql & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            MontaComandoSql = MontaComandoSql & " WHERE (F.tpInscricao = P.TpInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = P.NrInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.cdempresa = P.cdempresa"
            MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = P.cdPessoa))"
            MontaComandoSql = MontaComandoSql & " AND P.nrInscricao = " & glcNrInscricao
            MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then MontaComandoSql = MontaComandoSql & " AND P.cdEmpresa = " & glbCdEmpresa

        End If

        ' The first SELECT repeats the 1/0 query. The UNION then adds people with a matching
        ' contract row, and UNION also removes rows that appear in both parts.
        If glcSemContrato = 1 And glcComContrato = 1 Then

            MontaComandoSql = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa,P.NrCpf "
            MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa P"
            MontaComandoSql = MontaComandoSql & " WHERE cdPessoa NOT IN"
            MontaComandoSql = MontaComandoSql & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            MontaComandoSql = MontaComandoSql & " WHERE (F.tpInscricao = P.TpInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = P.NrInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.cdempresa = P.cdempresa"
            MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = P.cdPessoa))"
            MontaComandoSql = MontaComandoSql & " AND P.nrInscricao = " & glcNrInscricao
            MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then MontaComandoSql = MontaComandoSql & " AND P.cdEmpresa = " & glbCdEmpresa

            'I-5934 - Situação Questionada - função com erro - inclusão das datas
            MontaComandoSql = MontaComandoSql & " UNION "
            MontaComandoSql = MontaComandoSql & " SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
            MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa P"
            MontaComandoSql = MontaComandoSql & " WHERE cdPessoa IN"
            MontaComandoSql = MontaComandoSql & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            MontaComandoSql = MontaComandoSql & " WHERE (F.tpInscricao = P.TpInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = P.NrInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.cdempresa = P.cdempresa"
            MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = P.cdPessoa"
            If glcAdmitidosPeriodoDe = 1 Then
                ' Dates are written with the month-first pattern and wrapped in #, the date
                ' literal form this query text uses.
                MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "# "
                MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "# "
            End If
            If glcNaoConsideraDemitidosAnterior = 1 Then
                ' COALESCE turns a missing dismissal date into a far-future one, so a contract
                ' still open always satisfies the >= test.
                MontaComandoSql = MontaComandoSql & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "# "
            End If
            ' Closes both the correlated WHERE and the IN subquery, so the date conditions above
            ' stay inside the subquery.
            MontaComandoSql = MontaComandoSql & " ))"
            MontaComandoSql = MontaComandoSql & " AND P.nrInscricao = " & glcNrInscricao
            MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then MontaComandoSql = MontaComandoSql & " AND P.cdEmpresa = " & glbCdEmpresa

            ' Adds people who have a contract row passing the same date filters, placed in the ON
            ' clause, and whose code appears as cdPessoaDependente in
            ' GPview_eSocial_EmpresaPessoaDependente for the same registration and company.
            If glcIncluiDependentes = 1 Then
                MontaComandoSql = MontaComandoSql & " UNION"
                MontaComandoSql = MontaComandoSql & " SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
                MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa P"
                MontaComandoSql = MontaComandoSql & " INNER JOIN GPview_eSocial_EmpresaFuncionario F"
                MontaComandoSql = MontaComandoSql & " ON (F.tpInscricao = P.TpInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = P.NrInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.cdempresa = P.cdempresa"
                MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = P.cdPessoa"
                If glcAdmitidosPeriodoDe = 1 Then
                    MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "# "
                    MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "# "
                End If
                If glcNaoConsideraDemitidosAnterior = 1 Then
                    MontaComandoSql = MontaComandoSql & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "# "
                End If
                ' Closes only the ON clause of the contract join; the join to the dependents view
                ' follows.
                MontaComandoSql = MontaComandoSql & " )"
                MontaComandoSql = MontaComandoSql & " INNER JOIN GPview_eSocial_EmpresaPessoaDependente D"
                MontaComandoSql = MontaComandoSql & " ON (F.tpInscricao = D.TpInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = D.NrInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.cdempresa = D.cdempresa"
                MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = D.cdPessoaDependente)"
                MontaComandoSql = MontaComandoSql & " AND P.nrInscricao = " & glcNrInscricao
                MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao
            End If
        End If


        ' Contract-only shape. Here the cdEmpresa condition goes inside the correlated subquery,
        ' where P still refers to the outer row, and the date filters come after it.
        If glcSemContrato = 0 And glcComContrato = 1 Then

            MontaComandoSql = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
            MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa P"
            MontaComandoSql = MontaComandoSql & " WHERE cdPessoa IN"
            MontaComandoSql = MontaComandoSql & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            MontaComandoSql = MontaComandoSql & " WHERE (F.tpInscricao = P.TpInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = P.NrInscricao"
            MontaComandoSql = MontaComandoSql & " AND F.cdempresa = P.cdempresa"
            MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = P.cdPessoa"
            If glcEmpresasCNPJ = 0 Then MontaComandoSql = MontaComandoSql & " AND P.cdEmpresa = " & glbCdEmpresa
            If glcAdmitidosPeriodoDe = 1 Then
                MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "#"
                MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If glcNaoConsideraDemitidosAnterior = 1 Then
                MontaComandoSql = MontaComandoSql & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
            End If
            MontaComandoSql = MontaComandoSql & " ))"
            MontaComandoSql = MontaComandoSql & " AND P.nrInscricao = " & glcNrInscricao
            MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao

            If glcIncluiDependentes = 1 Then
                MontaComandoSql = MontaComandoSql & " UNION"
                MontaComandoSql = MontaComandoSql & " SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa AS cdPessoa, P.NrCpf "
                MontaComandoSql = MontaComandoSql & " FROM GPview_eSocial_EmpresaPessoa P"
                MontaComandoSql = MontaComandoSql & " INNER JOIN GPview_eSocial_EmpresaFuncionario F"
                MontaComandoSql = MontaComandoSql & " ON (F.tpInscricao = P.TpInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = P.NrInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.cdempresa = P.cdempresa"
                MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = P.cdPessoa"
                If glcAdmitidosPeriodoDe = 1 Then
                    MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "# "
                    MontaComandoSql = MontaComandoSql & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "# "
                End If
                If glcNaoConsideraDemitidosAnterior = 1 Then
                    MontaComandoSql = MontaComandoSql & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "# "
                End If
                MontaComandoSql = MontaComandoSql & " )"
                MontaComandoSql = MontaComandoSql & " INNER JOIN GPview_eSocial_EmpresaPessoaDependente D"
                MontaComandoSql = MontaComandoSql & " ON (F.tpInscricao = D.TpInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.NrInscricao = D.NrInscricao"
                MontaComandoSql = MontaComandoSql & " AND F.cdempresa = D.cdempresa"
                MontaComandoSql = MontaComandoSql & " AND F.cdPessoa = D.cdPessoaDependente)"
                MontaComandoSql = MontaComandoSql & " AND P.nrInscricao = " & glcNrInscricao
                MontaComandoSql = MontaComandoSql & " AND P.tpInscricao = " & glcTpInscricao
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads tpInscricao and nrInscricao of glbCdEmpresa from the company database, then counts on
    ''' the main database how many companies share that registration. The constructor calls it
    ''' before any query can be built.
    ''' </summary>
    Private Function zzzLeituraEmpresa() As Boolean

        Dim SnpWork As DAORecordset = Nothing

        If (Not supCreateRecordset("SELECT nrInscricao, tpInscricao FROM  Empresa WHERE cdEmpresa = " & glbCdEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SnpWork)) = 0 Then

            If Not SnpWork.EOF Then

                glcTpInscricao = CShort(SnpWork("tpInscricao").Value)
                glcNrInscricao = CDbl(SnpWork("nrInscricao").Value)
                SnpWork.Close()

                ' SnpWork is reused for the count after the first recordset is closed. If this
                ' call fails, the function leaves and glcnrEmpresadaInscricao keeps its default 0.
                If Not supCreateRecordset("SELECT COUNT(nrInscricao) AS numEmpresas FROM GPview_eSocial_Empresa WHERE tpInscricao = " & glcTpInscricao & " AND nrInscricao = " & glcNrInscricao, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, SnpWork) Then Exit Function

                If Not SnpWork.EOF Then
                    glcnrEmpresadaInscricao = CShort(SnpWork("numEmpresas").Value)
                End If

            End If

            ' Closes whichever recordset SnpWork holds at this point: the empty first one or the
            ' count.
            SnpWork.Close()

        End If

    End Function

    ''' <summary>
    ''' Drops any leftover table with the stored name and creates an empty four-column one in the
    ''' work database. A successful CREATE exits early. A runtime error, or a False result that
    ''' falls past Exit Function, reaches Trata_Erro, which returns False, shows the translated
    ''' error and calls supLimpaForm.
    ''' </summary>
    Private Function zzzTabelaTemporaria_Cria() As Boolean

        zzzTabelaTemporaria_Cria = True
        On Error GoTo Trata_Erro

        zzzTabelaTemporaria_DROP()

        If (Not supCreateRecordset("CREATE TABLE " & glcNomeTabelaTemporaria & "(" & _
                                    "cdPessoa     FLOAT, " & _
                                    "cdEmpresa    SMALLINT, " & _
                                    "tpInscricao  SMALLINT, " & _
                                    "nrInscricao  FLOAT" & _
                                    ")", 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)) = 0 Then
            Exit Function

        End If

Trata_Erro:

        zzzTabelaTemporaria_Cria = False
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        supLimpaForm(Nothing)

    End Function

    ''' <summary>
    ''' Copies each row of the given recordset into the work table with one INSERT per row. The
    ''' first failed INSERT stops the loop: the recordset stays on that row and the earlier rows
    ''' remain inserted.
    ''' </summary>
    Private Function zzzTabTemporaria_Insere(ByVal parSnpWork As DAORecordset) As Boolean

        While Not parSnpWork.EOF

            ' Values are concatenated unquoted, which matches the numeric column types created by
            ' zzzTabelaTemporaria_Cria.
            If Not supCreateRecordset("INSERT INTO " & glcNomeTabelaTemporaria & " (cdPessoa, cdEmpresa, tpInscricao, nrInscricao) " & _
                                               " VALUES (" & parSnpWork("cdPessoa").Value & ", " & _
                                                             parSnpWork("cdEmpresa").Value & ", " & _
                                                             parSnpWork("tpInscricao").Value & ", " & _
                                                             parSnpWork("nrInscricao").Value & ")", 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma) Then
                Exit Function

            Else
                ' Advances only after a successful insert.
                parSnpWork.MoveNext()

            End If

        End While

    End Function

    ''' <summary>
    ''' Same copy, but from glcPessoas. The container is left at EOF, so a later
    ''' MontaComandoSqlComFiltro on it collects no codes unless it is repositioned.
    ''' </summary>
    Private Function zzzTabTemporaria_InseredoGrid() As Boolean

        While Not glcPessoas.EOF

            If Not supCreateRecordset("INSERT INTO " & glcNomeTabelaTemporaria & " (cdPessoa, cdEmpresa, tpInscricao, nrInscricao) " & _
                                               " VALUES (" & glcPessoas.FieldByName("cdPessoa").AsCurrency & ", " & _
                                                             glcPessoas.FieldByName("cdEmpresa").AsInteger & ", " & _
                                                             glcPessoas.FieldByName("tpInscricao").AsInteger & ", " & _
                                                             glcPessoas.FieldByName("nrInscricao").AsCurrency & ")", 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma) Then

                Exit Function

            Else
                glcPessoas.MoveNext()

            End If

        End While

    End Function

    ''' <summary>
    ''' Issues DROP TABLE for the stored name and returns False if the call fails. Every caller
    ''' ignores the result, so a failed drop does not stop them.
    ''' </summary>
    Private Function zzzTabelaTemporaria_DROP() As Boolean

        Dim strStatement As String = "Drop Table " & glcNomeTabelaTemporaria

        zzzTabelaTemporaria_DROP = True

        If Not supCreateRecordset(strStatement, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma) Then
            zzzTabelaTemporaria_DROP = False

        End If

    End Function

    ''' <summary>
    ''' Returns the work table's name when SELECT INTO succeeds, and an empty string otherwise. The
    ''' query is wrapped as a derived table named QUERY, and only cdPessoa, cdEmpresa, tpInscricao
    ''' and nrInscricao are copied; nmPessoa and NrCpf are left out.
    ''' </summary>
    Public Function GeraSelecao() As String
        Dim _StrComando As String = ""
        GeraSelecao = ""

        ' The table is dropped first because SELECT INTO creates the target table and cannot write
        ' into one that already exists.
        If glcFiltro = "P" Then
            _StrComando = MontaComandoSqlComFiltro()

            zzzTabelaTemporaria_DROP()

            ' Runs on the main database but writes into the work database by qualifying the table
            ' name with NomeDatabaseGPWork and the DBO schema.
            If (Not supCreateRecordset(" SELECT cdPessoa, cdEmpresa, tpInscricao, nrInscricao" &
                                       " INTO " & NomeDatabaseGPWork & ".DBO." & glcNomeTabelaTemporaria &
                                       " FROM ( " & _StrComando & " ) AS QUERY", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma)) = 0 Then
                GeraSelecao = glcNomeTabelaTemporaria

            End If

        ElseIf glcFiltro = "E" Then
            ' With E the filtered query is built, which also walks glcPessoas to EOF. Nothing is
            ' executed, and the function returns an empty string.
            _StrComando = MontaComandoSqlComFiltro()

        Else
            ' The pair-based query without a person list; the name is returned only if the SELECT
            ' INTO reports success.
            _StrComando = MontaComandoSql()

            zzzTabelaTemporaria_DROP()

            If (Not supCreateRecordset(" SELECT cdPessoa, cdEmpresa, tpInscricao, nrInscricao" &
                                       " INTO " & NomeDatabaseGPWork & ".DBO." & glcNomeTabelaTemporaria &
                                       " FROM ( " & _StrComando & " ) AS QUERY", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execute, glbPlataforma)) = 0 Then
                GeraSelecao = glcNomeTabelaTemporaria

            End If

        End If

    End Function

    ''' <summary>
    ''' Declares the container columns, loads the registration and company count, and builds the
    ''' table name from the user code and Timer6 formatted to six digits. For example, user 7 with
    ''' timer text 004530 gives SelecionaPessoa7004530.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        'Define as Fields de Pessoa
        glcPessoas.AddField("cdempresa", enuContainerDataType.dtInteger)
        glcPessoas.AddField("nmPessoa", enuContainerDataType.dtString)
        glcPessoas.AddField("nmPessoa", enuContainerDataType.dtString)
        glcPessoas.AddField("tpInscricao", enuContainerDataType.dtInteger)
        glcPessoas.AddField("nrInscricao", enuContainerDataType.dtCurrency)
        glcPessoas.AddField("cdPessoa", enuContainerDataType.dtCurrency)

        ' Must run before any query builder, because every query embeds glcTpInscricao and
        ' glcNrInscricao.
        Call zzzLeituraEmpresa()

        ' The user code and the timer text make the name differ by user and by moment of creation.
        glcNomeTabelaTemporaria = "SelecionaPessoa" & CStr(glbCdUsuario) & Format6(Timer6(), "000000", 0, 0)

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets a failing drop pass without raising during teardown.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        glcPessoas = Nothing

        zzzTabelaTemporaria_DROP()

    End Sub

    Public Sub New()
        ' Delegates to the VB6-style initializer, so constructing an instance already queries the
        ' database.
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the teardown whether disposing is True or False.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' Produces the same four shapes as MontaComandoSql, each narrowed by an IN list of the
    ''' cdPessoa values held in glcPessoas. For example, rows with cdPessoa 101 and 205 add AND
    ''' P.cdPessoa IN (101, 205). An empty container, or one already at EOF, adds no person
    ''' restriction.
    ''' </summary>
    Public Function MontaComandoSqlComFiltro() As String

        Dim filtro As String = ""

        ' utilizado para coletar os códigos CD dos trabalhadores da entidade filtrada
        Dim cds As New List(Of Decimal)
        ' Reads from the container's current row, not its first, and leaves it at EOF.
        While Not glcPessoas.EOF
            cds.Add(glcPessoas.FieldByName("cdPessoa").AsCurrency)
            glcPessoas.MoveNext()
        End While

        If glcSemContrato = 0 And glcComContrato = 0 Then
            filtro = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
            filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa AS P"
            filtro = filtro & " WHERE P.nrInscricao = " & glcNrInscricao
            filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then filtro = filtro & " AND P.cdEmpresa = " & glbCdEmpresa

            ' aplica o filtro de trabalhadores na seleção de entidade externa
            If cds.Count > 0 Then filtro = filtro & " AND P.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"
        End If

        If glcSemContrato = 1 And glcComContrato = 0 Then
            filtro = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa,P.NrCpf"
            filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa P"
            filtro = filtro & " WHERE cdPessoa NOT IN"
            filtro = filtro & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            filtro = filtro & " WHERE (F.tpInscricao = P.TpInscricao"
            filtro = filtro & " AND F.NrInscricao = P.NrInscricao"
            filtro = filtro & " AND F.cdempresa = P.cdempresa"
            filtro = filtro & " AND F.cdPessoa = P.cdPessoa))"
            filtro = filtro & " AND P.nrInscricao = " & glcNrInscricao
            filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then filtro = filtro & " AND P.cdEmpresa = " & glbCdEmpresa

            ' aplica o filtro de trabalhadores na seleção de entidade externa
            If cds.Count > 0 Then filtro = filtro & " AND P.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"
        End If

        If glcSemContrato = 1 And glcComContrato = 1 Then

            filtro = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa,P.NrCpf "
            filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa P"
            filtro = filtro & " WHERE cdPessoa NOT IN"
            filtro = filtro & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            filtro = filtro & " WHERE (F.tpInscricao = P.TpInscricao"
            filtro = filtro & " AND F.NrInscricao = P.NrInscricao"
            filtro = filtro & " AND F.cdempresa = P.cdempresa"
            filtro = filtro & " AND F.cdPessoa = P.cdPessoa))"
            filtro = filtro & " AND P.nrInscricao = " & glcNrInscricao
            filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then filtro = filtro & " AND P.cdEmpresa = " & glbCdEmpresa

            ' aplica o filtro de trabalhadores na seleção de entidade externa
            If cds.Count > 0 Then filtro = filtro & " AND P.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"

            ' In the contract part the IN list is placed inside the correlated subquery, where it
            ' still restricts the outer P row.
            filtro = filtro & " UNION "
            filtro = filtro & " SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
            filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa P"
            filtro = filtro & " WHERE cdPessoa IN"
            filtro = filtro & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            filtro = filtro & " WHERE (F.tpInscricao = P.TpInscricao"
            filtro = filtro & " AND F.NrInscricao = P.NrInscricao"
            filtro = filtro & " AND F.cdempresa = P.cdempresa"
            filtro = filtro & " AND F.cdPessoa = P.cdPessoa"

            ' aplica o filtro de trabalhadores na seleção de entidade externa
            If cds.Count > 0 Then filtro = filtro & " AND P.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"

            If glcAdmitidosPeriodoDe = 1 Then
                filtro = filtro & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "# "
                filtro = filtro & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "# "
            End If
            If glcNaoConsideraDemitidosAnterior = 1 Then
                filtro = filtro & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "# "
            End If
            filtro = filtro & " ))"
            filtro = filtro & " AND P.nrInscricao = " & glcNrInscricao
            filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao
            If glcEmpresasCNPJ = 0 Then filtro = filtro & " AND P.cdEmpresa = " & glbCdEmpresa

            ' Dependents branch as in MontaComandoSql. Its IN list, added last, tests D.cdPessoa
            ' rather than P.cdPessoa, so the codes are matched against the dependents view's own
            ' cdPessoa column.
            If glcIncluiDependentes = 1 Then
                filtro = filtro & " UNION"
                filtro = filtro & " SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
                filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa P"
                filtro = filtro & " INNER JOIN GPview_eSocial_EmpresaFuncionario F"
                filtro = filtro & " ON (F.tpInscricao = P.TpInscricao"
                filtro = filtro & " AND F.NrInscricao = P.NrInscricao"
                filtro = filtro & " AND F.cdempresa = P.cdempresa"
                filtro = filtro & " AND F.cdPessoa = P.cdPessoa"
                If glcAdmitidosPeriodoDe = 1 Then
                    filtro = filtro & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "# "
                    filtro = filtro & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "# "
                End If
                If glcNaoConsideraDemitidosAnterior = 1 Then
                    filtro = filtro & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "# "
                End If
                filtro = filtro & " )"
                filtro = filtro & " INNER JOIN GPview_eSocial_EmpresaPessoaDependente D"
                filtro = filtro & " ON (F.tpInscricao = D.TpInscricao"
                filtro = filtro & " AND F.NrInscricao = D.NrInscricao"
                filtro = filtro & " AND F.cdempresa = D.cdempresa"
                filtro = filtro & " AND F.cdPessoa = D.cdPessoaDependente)"
                filtro = filtro & " AND P.nrInscricao = " & glcNrInscricao
                filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao

                ' aplica o filtro de trabalhadores na seleção de entidade externa
                If cds.Count > 0 Then filtro = filtro & " AND D.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"

            End If

        End If

        ' Contract-only shape, with the IN list inside the subquery after the optional cdEmpresa
        ' condition.
        If glcSemContrato = 0 And glcComContrato = 1 Then
            filtro = "SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
            filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa P"
            filtro = filtro & " WHERE cdPessoa IN"
            filtro = filtro & " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F"
            filtro = filtro & " WHERE (F.tpInscricao = P.TpInscricao"
            filtro = filtro & " AND F.NrInscricao = P.NrInscricao"
            filtro = filtro & " AND F.cdempresa = P.cdempresa"
            filtro = filtro & " AND F.cdPessoa = P.cdPessoa"
            If glcEmpresasCNPJ = 0 Then filtro = filtro & " AND P.cdEmpresa = " & glbCdEmpresa

            ' aplica o filtro de trabalhadores na seleção de entidade externa
            If cds.Count > 0 Then filtro = filtro & " AND P.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"

            If glcAdmitidosPeriodoDe = 1 Then
                filtro = filtro & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "#"
                filtro = filtro & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If glcNaoConsideraDemitidosAnterior = 1 Then
                filtro = filtro & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "#"
            End If
            filtro = filtro & " ))"
            filtro = filtro & " AND P.nrInscricao = " & glcNrInscricao
            filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao

            If glcIncluiDependentes = 1 Then
                filtro = filtro & " UNION"
                filtro = filtro & " SELECT P.nmPessoa, P.cdempresa, P.tpInscricao, P.nrInscricao, P.cdPessoa, P.NrCpf "
                filtro = filtro & " FROM GPview_eSocial_EmpresaPessoa P"
                filtro = filtro & " INNER JOIN GPview_eSocial_EmpresaFuncionario F"
                filtro = filtro & " ON (F.tpInscricao = P.TpInscricao"
                filtro = filtro & " AND F.NrInscricao = P.NrInscricao"
                filtro = filtro & " AND F.cdempresa = P.cdempresa"
                filtro = filtro & " AND F.cdPessoa = P.cdPessoa"
                If glcAdmitidosPeriodoDe = 1 Then
                    filtro = filtro & " AND F.DtAdmissao >= #" & Format6(glcDtDe, "mm/dd/yyyy", 0, 0) & "# "
                    filtro = filtro & " AND F.DtAdmissao <= #" & Format6(glcDtAte, "mm/dd/yyyy", 0, 0) & "# "
                End If
                If glcNaoConsideraDemitidosAnterior = 1 Then
                    filtro = filtro & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & Format6(glcDtRescisao, "mm/dd/yyyy", 0, 0) & "# "
                End If
                filtro = filtro & " )"
                filtro = filtro & " INNER JOIN GPview_eSocial_EmpresaPessoaDependente D"
                filtro = filtro & " ON (F.tpInscricao = D.TpInscricao"
                filtro = filtro & " AND F.NrInscricao = D.NrInscricao"
                filtro = filtro & " AND F.cdempresa = D.cdempresa"
                filtro = filtro & " AND F.cdPessoa = D.cdPessoaDependente)"
                filtro = filtro & " AND P.nrInscricao = " & glcNrInscricao
                filtro = filtro & " AND P.tpInscricao = " & glcTpInscricao

                ' aplica o filtro de trabalhadores na seleção de entidade externa
                If cds.Count > 0 Then filtro = filtro & " AND D.cdPessoa IN (" & String.Join(", ", cds.ToArray) & ")"

            End If

        End If

        ' Empty when the SemContrato/ComContrato pair is not one of the four 0/1 combinations.
        Return filtro

    End Function

    Public Function MontaComandoSqlEntidadeExternaCPF() As String

        MontaComandoSqlEntidadeExternaCPF = "SELECT " &
                                          " FROM ENTIDADEEXTERNAOUTROS" &
                                          " WHERE cdPessoa NOT IN" &
                                          " (SELECT cdPessoa FROM GPview_eSocial_EmpresaFuncionario F" &
                                          " WHERE (F.tpInscricao = P.TpInscricao" &
                                          " AND F.NrInscricao = P.NrInscricao" &
                                          " AND F.cdempresa = P.cdempresa" &
                                          " AND F.cdPessoa = P.cdPessoa))" &
                                          " AND P.nrInscricao = " &
                                          " AND P.tpInscricao = "

    End Function

End Class
