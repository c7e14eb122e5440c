''' <summary>
''' Holds employee contract rows that clsFuncionarioDAL loads into a SULibrary.clsContainer, and
''' exposes each column as a typed property of the row under the container's cursor. Obtem is the
''' only member that fills the container: it swaps glfDados for whatever the DAL returns, then
''' records an error text if the DAL reports a failure or no row comes back. Callers check Obtem's
''' Boolean result or TemErro/ObtemErro, move the cursor with the Move methods or Index, and read or
''' assign fields; every property getter and setter finds its column by name through FieldByName on
''' the current row. Assignments change only the in-memory container, since no member here hands
''' glfDados back to the DAL.
''' </summary>
Friend Class clsFuncionarioBLL

    ''' <summary>
    ''' Last error text. An empty string means no error, which is exactly what TemErro tests. Only
    ''' Obtem assigns it, and a later successful Obtem leaves an earlier message in place, so the
    ''' error state persists for the life of the object.
    ''' </summary>
    Private glfErro As String = ""
    ''' <summary>
    ''' The row set behind every property and cursor method. It starts as a new, empty container,
    ''' and each Obtem call replaces it with the DAL's container, which discards any earlier rows
    ''' and cursor position.
    ''' </summary>
    Private glfDados As New SULibrary.clsContainer
    ''' <summary>
    ''' One DAL instance is created with the object and reused by every Obtem call; its
    ''' TemErro/ObtemErro are read right after each fetch, so they describe only that fetch.
    ''' </summary>
    Private glfFuncionarioDAL As New clsFuncionarioDAL

    Public Function TemErro() As Boolean
        ' This is a plain inequality against the empty string, so any non-empty text, even
        ' whitespace, counts as an error. Because glfErro starts empty and is never cleared, this
        ' returns False only until the first recorded failure.
        Return glfErro <> ""
    End Function

    Public Function ObtemErro() As String
        ' Returns either the DAL's message, copied verbatim, or the fixed not-found text set in
        ' Obtem; it is empty when no failure has been recorded.
        Return glfErro
    End Function


    '*** PROPRIEDADES ***
    ' ____________________________________________________________________________
    Public ReadOnly Property EOF() As Boolean
        Get
            ' Obtem uses this same flag to decide that nothing was found. In loops, test it before
            ' reading fields, because every property reads whichever row the cursor points at.
            EOF = glfDados.EOF
        End Get
    End Property

    Public Property Index() As Integer
        Set(ByVal Value As Integer)
            ' Setting Index moves the cursor directly, and every field property then reflects the
            ' row at that position. How out-of-range values are handled is left to clsContainer,
            ' since nothing is checked here.
            glfDados.Index = Value
        End Set
        Get
            Index = glfDados.Index
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            ' Counts rows in whichever container glfDados currently holds: the one most recently
            ' returned by the DAL, or the empty initial one before Obtem runs.
            Count = glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        ' None of the navigation methods check anything; they pass straight to the container.
        ' MoveFirst is how to read the rows again from the start after a MoveNext loop has moved
        ' the cursor on.
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        ' Moves the cursor to the last row of the current container, so the properties then read
        ' that row's columns.
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        ' Typical loop: MoveFirst, read properties, then MoveNext until EOF becomes True. Each
        ' property access looks its column up by name again, so it costs a FieldByName call each
        ' time.
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        ' Steps the cursor back one row; what happens at the first row is decided by clsContainer.
        glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' Every property below follows one pattern: FieldByName with a literal column name, then the
    ''' accessor that matches the property's type (AsInteger, AsString, AsCurrency or AsDouble). A
    ''' misspelt column string is not caught by the compiler and only shows up at run time, with
    ''' whatever clsContainer does for unknown names.
    ''' </summary>
    Public Property cdGrupoFuncional() As Short
        Set(ByVal Value As Short)
            ' A Short widens to Integer implicitly, so the setter never loses range when it writes
            ' through AsInteger; it changes only the row under the cursor.
            glfDados.FieldByName("cdGrupoFuncional").AsInteger = Value
        End Set
        Get
            ' CType narrows the AsInteger value to Short. If AsInteger yields a wider integer, a
            ' stored value outside -32768 to 32767 raises OverflowException under Visual Basic's
            ' default overflow checking. The same holds for every Short property in this class.
            cdGrupoFuncional = CType(glfDados.FieldByName("cdGrupoFuncional").AsInteger, Short)
        End Get
    End Property

    Public Property cdLocalCCheque() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdLocalCCheque").AsInteger = Value
        End Set
        Get
            cdLocalCCheque = CType(glfDados.FieldByName("cdLocalCCheque").AsInteger, Short)
        End Get
    End Property

    Public Property cdSituacaoContrato() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdSituacaoContrato").AsInteger = Value
        End Set
        Get
            cdSituacaoContrato = CType(glfDados.FieldByName("cdSituacaoContrato").AsInteger, Short)
        End Get
    End Property

    Public Property cdTipoCargoEmprego() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoCargoEmprego").AsInteger = Value
        End Set
        Get
            cdTipoCargoEmprego = CType(glfDados.FieldByName("cdTipoCargoEmprego").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' String columns use AsString in both directions. The CType to String in the getter has no
    ''' effect when AsString already returns a String.
    ''' </summary>
    Public Property dsConselhoRegional() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dsConselhoRegional").AsString = Value
        End Set
        Get
            dsConselhoRegional = CType(glfDados.FieldByName("dsConselhoRegional").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Date-named columns are kept as strings through AsString, so this class neither parses nor
    ''' validates them. The text format is whatever the container holds or the caller assigns, and
    ''' the same applies to every Dt/dt property below.
    ''' </summary>
    Public Property DtPosseCargo() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtPosseCargo").AsString = Value
        End Set
        Get
            DtPosseCargo = CType(glfDados.FieldByName("DtPosseCargo").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' inFolhaPonto is Short, while the similar InCartaoPonto and sqCartaoPonto are String. Assign
    ''' values in the type each property declares, because the accessor follows the type and not the
    ''' name.
    ''' </summary>
    Public Property inFolhaPonto() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inFolhaPonto").AsInteger = Value
        End Set
        Get
            inFolhaPonto = CType(glfDados.FieldByName("inFolhaPonto").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Double columns are written through AsCurrency rather than AsDouble, so whatever scaling or
    ''' rounding AsCurrency applies decides whether a read returns exactly the value written. Only
    ''' nrProcessoJudicialAdmissao and nrProcessoJudicialReintegracao use AsDouble.
    ''' </summary>
    Public Property nrCartaoValeTransp() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("nrCartaoValeTransp").AsCurrency = Value
        End Set
        Get
            nrCartaoValeTransp = CType(glfDados.FieldByName("nrCartaoValeTransp").AsCurrency, Double)
        End Get
    End Property

    ''' <summary>
    ''' nrConcurso is a Double, while nrInscricaoConcurso and InConcurso are Strings; these concurso
    ''' columns are independent, and setting one does not touch the others.
    ''' </summary>
    Public Property nrConcurso() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("nrConcurso").AsCurrency = Value
        End Set
        Get
            nrConcurso = CType(glfDados.FieldByName("nrConcurso").AsCurrency, Double)
        End Get
    End Property

    Public Property nrGrupoPagamento() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("nrGrupoPagamento").AsCurrency = Value
        End Set
        Get
            nrGrupoPagamento = CType(glfDados.FieldByName("nrGrupoPagamento").AsCurrency, Double)
        End Get
    End Property

    ''' <summary>
    ''' Kept as text, so leading zeros or non-digit characters in the value are preserved as
    ''' assigned.
    ''' </summary>
    Public Property nrInscricaoConcurso() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("nrInscricaoConcurso").AsString = Value
        End Set
        Get
            nrInscricaoConcurso = CType(glfDados.FieldByName("nrInscricaoConcurso").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Short column, so the narrowing on read described for cdGrupoFuncional applies here too.
    ''' </summary>
    Public Property nrNivelCargo() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("nrNivelCargo").AsInteger = Value
        End Set
        Get
            nrNivelCargo = CType(glfDados.FieldByName("nrNivelCargo").AsInteger, Short)
        End Get
    End Property

    Public Property sqCartaoPonto() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("sqCartaoPonto").AsString = Value
        End Set
        Get
            sqCartaoPonto = CType(glfDados.FieldByName("sqCartaoPonto").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Declared Integer, so values beyond Short range survive. The getter's CType is an identity
    ''' conversion if AsInteger returns Integer.
    ''' </summary>
    Public Property cdMatricula() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMatricula").AsInteger = Value
        End Set
        Get
            cdMatricula = CType(glfDados.FieldByName("cdMatricula").AsInteger, Integer)
        End Get
    End Property

    ''' <summary>
    ''' The column string is spelt "SqContrato" while the property is sqContrato. When editing, keep
    ''' the string as written, because the lookup uses that text.
    ''' </summary>
    Public Property sqContrato() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("SqContrato").AsInteger = Value
        End Set
        Get
            sqContrato = CType(glfDados.FieldByName("SqContrato").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Carried as a Double through AsCurrency, so equality tests on it are floating-point
    ''' comparisons.
    ''' </summary>
    Public Property CdPessoa() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("CdPessoa").AsCurrency = Value
        End Set
        Get
            CdPessoa = CType(glfDados.FieldByName("CdPessoa").AsCurrency, Double)
        End Get
    End Property

    ''' <summary>
    ''' Admission date as plain text; nothing here relates it to DtPosseCargo or dtNomeacao.
    ''' </summary>
    Public Property DtAdmissao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtAdmissao").AsString = Value
        End Set
        Get
            DtAdmissao = CType(glfDados.FieldByName("DtAdmissao").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' InPagamentoLiquido, TpPagamento and InFormaPagamento are three separate String columns, and
    ''' this class keeps no consistency between them.
    ''' </summary>
    Public Property InPagamentoLiquido() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InPagamentoLiquido").AsString = Value
        End Set
        Get
            InPagamentoLiquido = CType(glfDados.FieldByName("InPagamentoLiquido").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' The cheque bank and branch are Short columns, separate from the current-account bank and
    ''' branch below.
    ''' </summary>
    Public Property NrBancoCheque() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrBancoCheque").AsInteger = Value
        End Set
        Get
            NrBancoCheque = CType(glfDados.FieldByName("NrBancoCheque").AsInteger, Short)
        End Get
    End Property

    Public Property NrAgenciaCheque() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrAgenciaCheque").AsInteger = Value
        End Set
        Get
            NrAgenciaCheque = CType(glfDados.FieldByName("NrAgenciaCheque").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Bank and branch are Short, while the account number and check digit are Strings. Only the
    ''' string columns can keep leading zeros, because a numeric value has none.
    ''' </summary>
    Public Property NrBancoContaCorrente() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrBancoContaCorrente").AsInteger = Value
        End Set
        Get
            NrBancoContaCorrente = CType(glfDados.FieldByName("NrBancoContaCorrente").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' The check digit is its own String column; it is never derived from NrContaCorrente here.
    ''' </summary>
    Public Property dgContaCorrente() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dgContaCorrente").AsString = Value
        End Set
        Get
            dgContaCorrente = CType(glfDados.FieldByName("dgContaCorrente").AsString, String)
        End Get
    End Property

    Public Property NrAgenciaContaCorrente() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrAgenciaContaCorrente").AsInteger = Value
        End Set
        Get
            NrAgenciaContaCorrente = CType(glfDados.FieldByName("NrAgenciaContaCorrente").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' The account type code is independent of cdTipoContaSalario and cdTipoContaDOCOP, which are
    ''' separate Short columns.
    ''' </summary>
    Public Property cdTipoContaCorrente() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoContaCorrente").AsInteger = Value
        End Set
        Get
            cdTipoContaCorrente = CType(glfDados.FieldByName("cdTipoContaCorrente").AsInteger, Short)
        End Get
    End Property

    Public Property NrContaCorrente() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("NrContaCorrente").AsString = Value
        End Set
        Get
            NrContaCorrente = CType(glfDados.FieldByName("NrContaCorrente").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Flag-like columns come in two shapes here: some are String (this one, InCartaoPonto, InRais,
    ''' InFerias) and some are Short (inFolhaPonto, inSuspendeFaixa, inContribuiINSS). The declared
    ''' type, not the prefix, tells which accessor is used.
    ''' </summary>
    Public Property InOpcaoFgts() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InOpcaoFgts").AsString = Value
        End Set
        Get
            InOpcaoFgts = CType(glfDados.FieldByName("InOpcaoFgts").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Option date as text; nothing ties it to InOpcaoFgts, so a date can be set while the flag
    ''' says otherwise.
    ''' </summary>
    Public Property DtOpcaoFgts() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtOpcaoFgts").AsString = Value
        End Set
        Get
            DtOpcaoFgts = CType(glfDados.FieldByName("DtOpcaoFgts").AsString, String)
        End Get
    End Property

    Public Property NrBancoContaFgts() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrBancoContaFgts").AsInteger = Value
        End Set
        Get
            NrBancoContaFgts = CType(glfDados.FieldByName("NrBancoContaFgts").AsInteger, Short)
        End Get
    End Property

    Public Property NrAgenciaContaFgts() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrAgenciaContaFgts").AsInteger = Value
        End Set
        Get
            NrAgenciaContaFgts = CType(glfDados.FieldByName("NrAgenciaContaFgts").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Unlike NrContaCorrente, this account number is a Double through AsCurrency, so it cannot
    ''' hold leading zeros or non-digit characters.
    ''' </summary>
    Public Property NrContaFgts() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("NrContaFgts").AsCurrency = Value
        End Set
        Get
            NrContaFgts = CType(glfDados.FieldByName("NrContaFgts").AsCurrency, Double)
        End Get
    End Property

    ''' <summary>
    ''' Short code column; the narrowing on read applies to it as to the other Short codes.
    ''' </summary>
    Public Property CdSindicato() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdSindicato").AsInteger = Value
        End Set
        Get
            CdSindicato = CType(glfDados.FieldByName("CdSindicato").AsInteger, Short)
        End Get
    End Property

    Public Property CdVinculoEmpregaticio() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdVinculoEmpregaticio").AsInteger = Value
        End Set
        Get
            CdVinculoEmpregaticio = CType(glfDados.FieldByName("CdVinculoEmpregaticio").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' CdFilial, CdLocal and CdCargo are read from the same current row, so after any cursor move
    ''' all three describe that new row together.
    ''' </summary>
    Public Property CdFilial() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdFilial").AsInteger = Value
        End Set
        Get
            CdFilial = CType(glfDados.FieldByName("CdFilial").AsInteger, Short)
        End Get
    End Property

    Public Property CdLocal() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdLocal").AsInteger = Value
        End Set
        Get
            CdLocal = CType(glfDados.FieldByName("CdLocal").AsInteger, Short)
        End Get
    End Property

    Public Property CdCargo() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdCargo").AsInteger = Value
        End Set
        Get
            CdCargo = CType(glfDados.FieldByName("CdCargo").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' The Pc columns (PcAdiantSalario, PcInsalubridade, PcSAt, PcPericulosidade) are Doubles via
    ''' AsCurrency, and nothing here checks their range.
    ''' </summary>
    Public Property PcAdiantSalario() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("PcAdiantSalario").AsCurrency = Value
        End Set
        Get
            PcAdiantSalario = CType(glfDados.FieldByName("PcAdiantSalario").AsCurrency, Double)
        End Get
    End Property

    Public Property InCartaoPonto() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InCartaoPonto").AsString = Value
        End Set
        Get
            InCartaoPonto = CType(glfDados.FieldByName("InCartaoPonto").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Type code kept as a String column, compared by callers as text.
    ''' </summary>
    Public Property TpFolha() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("TpFolha").AsString = Value
        End Set
        Get
            TpFolha = CType(glfDados.FieldByName("TpFolha").AsString, String)
        End Get
    End Property

    Public Property InConcurso() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InConcurso").AsString = Value
        End Set
        Get
            InConcurso = CType(glfDados.FieldByName("InConcurso").AsString, String)
        End Get
    End Property

    Public Property DtConcurso() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtConcurso").AsString = Value
        End Set
        Get
            DtConcurso = CType(glfDados.FieldByName("DtConcurso").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' cdHorario, cdTurno, CdEscalaTrabalho and CdEscalaRepouso are independent Short columns with
    ''' no cross-check in this class.
    ''' </summary>
    Public Property cdHorario() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdHorario").AsInteger = Value
        End Set
        Get
            cdHorario = CType(glfDados.FieldByName("cdHorario").AsInteger, Short)
        End Get
    End Property

    Public Property cdTurno() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTurno").AsInteger = Value
        End Set
        Get
            cdTurno = CType(glfDados.FieldByName("cdTurno").AsInteger, Short)
        End Get
    End Property

    Public Property CdEscalaTrabalho() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdEscalaTrabalho").AsInteger = Value
        End Set
        Get
            CdEscalaTrabalho = CType(glfDados.FieldByName("CdEscalaTrabalho").AsInteger, Short)
        End Get
    End Property

    Public Property CdEscalaRepouso() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdEscalaRepouso").AsInteger = Value
        End Set
        Get
            CdEscalaRepouso = CType(glfDados.FieldByName("CdEscalaRepouso").AsInteger, Short)
        End Get
    End Property

    Public Property TpPagamento() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("TpPagamento").AsString = Value
        End Set
        Get
            TpPagamento = CType(glfDados.FieldByName("TpPagamento").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' A String flag, unlike inContribuiINSS and inContribuiFundoPrev, which are Short.
    ''' </summary>
    Public Property InContribuicaoSindical() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InContribuicaoSindical").AsString = Value
        End Set
        Get
            InContribuicaoSindical = CType(glfDados.FieldByName("InContribuicaoSindical").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' dtRescisao, dtAvisoPrevio and dtCalcRescisao are separate text columns; no ordering between
    ''' them is enforced here.
    ''' </summary>
    Public Property dtRescisao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtRescisao").AsString = Value
        End Set
        Get
            dtRescisao = CType(glfDados.FieldByName("dtRescisao").AsString, String)
        End Get
    End Property

    Public Property dtAvisoPrevio() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtAvisoPrevio").AsString = Value
        End Set
        Get
            dtAvisoPrevio = CType(glfDados.FieldByName("dtAvisoPrevio").AsString, String)
        End Get
    End Property

    Public Property DsDescansoRemunerado() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DsDescansoRemunerado").AsString = Value
        End Set
        Get
            DsDescansoRemunerado = CType(glfDados.FieldByName("DsDescansoRemunerado").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' CdAdmissao is Short, while the later indAdmissao is Integer; the two are different columns.
    ''' </summary>
    Public Property CdAdmissao() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdAdmissao").AsInteger = Value
        End Set
        Get
            CdAdmissao = CType(glfDados.FieldByName("CdAdmissao").AsInteger, Short)
        End Get
    End Property

    Public Property InFormaPagamento() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InFormaPagamento").AsString = Value
        End Set
        Get
            InFormaPagamento = CType(glfDados.FieldByName("InFormaPagamento").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' The participation flag and DsCargoCipa, dtInicioCipa and dtFimCipa are independent columns,
    ''' so clearing the flag leaves the other values as they were.
    ''' </summary>
    Public Property InParticipaCipa() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InParticipaCipa").AsString = Value
        End Set
        Get
            InParticipaCipa = CType(glfDados.FieldByName("InParticipaCipa").AsString, String)
        End Get
    End Property

    Public Property DsCargoCipa() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DsCargoCipa").AsString = Value
        End Set
        Get
            DsCargoCipa = CType(glfDados.FieldByName("DsCargoCipa").AsString, String)
        End Get
    End Property

    Public Property PcInsalubridade() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("PcInsalubridade").AsCurrency = Value
        End Set
        Get
            PcInsalubridade = CType(glfDados.FieldByName("PcInsalubridade").AsCurrency, Double)
        End Get
    End Property

    Public Property PcSAt() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("PcSAt").AsCurrency = Value
        End Set
        Get
            PcSAt = CType(glfDados.FieldByName("PcSAt").AsCurrency, Double)
        End Get
    End Property

    Public Property PcPericulosidade() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("PcPericulosidade").AsCurrency = Value
        End Set
        Get
            PcPericulosidade = CType(glfDados.FieldByName("PcPericulosidade").AsCurrency, Double)
        End Get
    End Property

    ''' <summary>
    ''' Both exam dates are strings, so no interval is computed or checked. Comparing them as
    ''' strings orders correctly only if their format sorts that way.
    ''' </summary>
    Public Property DtUltimoExame() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtUltimoExame").AsString = Value
        End Set
        Get
            DtUltimoExame = CType(glfDados.FieldByName("DtUltimoExame").AsString, String)
        End Get
    End Property

    Public Property DtProximoExame() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtProximoExame").AsString = Value
        End Set
        Get
            DtProximoExame = CType(glfDados.FieldByName("DtProximoExame").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' The dismissal code and DtReintegracao sit on the same row, and this class enforces no
    ''' relation between them.
    ''' </summary>
    Public Property CdDesligamento() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdDesligamento").AsInteger = Value
        End Set
        Get
            CdDesligamento = CType(glfDados.FieldByName("CdDesligamento").AsInteger, Short)
        End Get
    End Property

    Public Property DtReintegracao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtReintegracao").AsString = Value
        End Set
        Get
            DtReintegracao = CType(glfDados.FieldByName("DtReintegracao").AsString, String)
        End Get
    End Property

    Public Property inIR() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("inIR").AsString = Value
        End Set
        Get
            inIR = CType(glfDados.FieldByName("inIR").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' nrFichaRegistro is a Double via AsCurrency, and inGeraNrFichaRegistro is a separate Short
    ''' column. Setting the flag generates nothing in this class.
    ''' </summary>
    Public Property nrFichaRegistro() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("nrFichaRegistro").AsCurrency = Value
        End Set
        Get
            nrFichaRegistro = CType(glfDados.FieldByName("nrFichaRegistro").AsCurrency, Double)
        End Get
    End Property

    ''' <summary>
    ''' Base date kept as text; NrPeriodo and DtUltPerFerGoz are separate columns that are not
    ''' recalculated from it.
    ''' </summary>
    Public Property DtBaseAqFerias() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtBaseAqFerias").AsString = Value
        End Set
        Get
            DtBaseAqFerias = CType(glfDados.FieldByName("DtBaseAqFerias").AsString, String)
        End Get
    End Property

    Public Property NrPeriodo() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrPeriodo").AsInteger = Value
        End Set
        Get
            NrPeriodo = CType(glfDados.FieldByName("NrPeriodo").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' In13Sal is a String while in14Sal is a Short, so the two similar-looking flags use different
    ''' accessors and value types.
    ''' </summary>
    Public Property In13Sal() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("In13Sal").AsString = Value
        End Set
        Get
            In13Sal = CType(glfDados.FieldByName("In13Sal").AsString, String)
        End Get
    End Property

    Public Property InRais() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InRais").AsString = Value
        End Set
        Get
            InRais = CType(glfDados.FieldByName("InRais").AsString, String)
        End Get
    End Property

    Public Property InFerias() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InFerias").AsString = Value
        End Set
        Get
            InFerias = CType(glfDados.FieldByName("InFerias").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Short code column alongside InFerias; the two are read and written independently.
    ''' </summary>
    Public Property CdTipoFerias() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("CdTipoFerias").AsInteger = Value
        End Set
        Get
            CdTipoFerias = CType(glfDados.FieldByName("CdTipoFerias").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' InAposentado is a String, and cdTipoAposentadoria, DtAposentadoria and OBS_APOSENTADORIA are
    ''' separate columns with no consistency rule here.
    ''' </summary>
    Public Property InAposentado() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("InAposentado").AsString = Value
        End Set
        Get
            InAposentado = CType(glfDados.FieldByName("InAposentado").AsString, String)
        End Get
    End Property

    Public Property DtAposentadoria() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtAposentadoria").AsString = Value
        End Set
        Get
            DtAposentadoria = CType(glfDados.FieldByName("DtAposentadoria").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' inSuspendeFaixa and inSuspendeCargo are Short flags; any meaning of their values is defined
    ''' outside this class.
    ''' </summary>
    Public Property inSuspendeFaixa() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inSuspendeFaixa").AsInteger = Value
        End Set
        Get
            inSuspendeFaixa = CType(glfDados.FieldByName("inSuspendeFaixa").AsInteger, Short)
        End Get
    End Property

    Public Property inSuspendeCargo() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inSuspendeCargo").AsInteger = Value
        End Set
        Get
            inSuspendeCargo = CType(glfDados.FieldByName("inSuspendeCargo").AsInteger, Short)
        End Get
    End Property

    Public Property DtUltPerFerGoz() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtUltPerFerGoz").AsString = Value
        End Set
        Get
            DtUltPerFerGoz = CType(glfDados.FieldByName("DtUltPerFerGoz").AsString, String)
        End Get
    End Property

    Public Property inConcedeAdtoSalario() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inConcedeAdtoSalario").AsInteger = Value
        End Set
        Get
            inConcedeAdtoSalario = CType(glfDados.FieldByName("inConcedeAdtoSalario").AsInteger, Short)
        End Get
    End Property

    Public Property cdAgenteNocivo() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdAgenteNocivo").AsInteger = Value
        End Set
        Get
            cdAgenteNocivo = CType(glfDados.FieldByName("cdAgenteNocivo").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Double code through AsCurrency; the floating-point caveat of CdPessoa applies.
    ''' </summary>
    Public Property cdCI() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("cdCI").AsCurrency = Value
        End Set
        Get
            cdCI = CType(glfDados.FieldByName("cdCI").AsCurrency, Double)
        End Get
    End Property

    Public Property inContribuiINSS() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inContribuiINSS").AsInteger = Value
        End Set
        Get
            inContribuiINSS = CType(glfDados.FieldByName("inContribuiINSS").AsInteger, Short)
        End Get
    End Property

    Public Property inContribuiFundoPrev() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inContribuiFundoPrev").AsInteger = Value
        End Set
        Get
            inContribuiFundoPrev = CType(glfDados.FieldByName("inContribuiFundoPrev").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' A Short column; values outside Short range fail on read as described for cdGrupoFuncional.
    ''' </summary>
    Public Property inSituacaoFuncional() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inSituacaoFuncional").AsInteger = Value
        End Set
        Get
            inSituacaoFuncional = CType(glfDados.FieldByName("inSituacaoFuncional").AsInteger, Short)
        End Get
    End Property

    Public Property cdTipoAposentadoria() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoAposentadoria").AsInteger = Value
        End Set
        Get
            cdTipoAposentadoria = CType(glfDados.FieldByName("cdTipoAposentadoria").AsInteger, Short)
        End Get
    End Property

    Public Property dtFimContrato() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtFimContrato").AsString = Value
        End Set
        Get
            dtFimContrato = CType(glfDados.FieldByName("dtFimContrato").AsString, String)
        End Get
    End Property

    Public Property dtInicioCipa() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtInicioCipa").AsString = Value
        End Set
        Get
            dtInicioCipa = CType(glfDados.FieldByName("dtInicioCipa").AsString, String)
        End Get
    End Property

    Public Property dtFimCipa() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtFimCipa").AsString = Value
        End Set
        Get
            dtFimCipa = CType(glfDados.FieldByName("dtFimCipa").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Matricula/contrato pairs recur with the suffixes Titular, Destino, Origem, Supl and Sub. In
    ''' each pair the matricula is Integer and the contrato is Short, the same split as
    ''' cdMatricula/sqContrato, and each is a plain column with no cross-check.
    ''' </summary>
    Public Property cdMatriculaTitular() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMatriculaTitular").AsInteger = Value
        End Set
        Get
            cdMatriculaTitular = CType(glfDados.FieldByName("cdMatriculaTitular").AsInteger, Integer)
        End Get
    End Property

    Public Property sqContratoTitular() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqContratoTitular").AsInteger = Value
        End Set
        Get
            sqContratoTitular = CType(glfDados.FieldByName("sqContratoTitular").AsInteger, Short)
        End Get
    End Property

    Public Property cdEntidade() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdEntidade").AsInteger = Value
        End Set
        Get
            cdEntidade = CType(glfDados.FieldByName("cdEntidade").AsInteger, Short)
        End Get
    End Property

    Public Property dtAltFxaTpo() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtAltFxaTpo").AsString = Value
        End Set
        Get
            dtAltFxaTpo = CType(glfDados.FieldByName("dtAltFxaTpo").AsString, String)
        End Get
    End Property

    Public Property dtAltFer13s() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtAltFer13s").AsString = Value
        End Set
        Get
            dtAltFer13s = CType(glfDados.FieldByName("dtAltFer13s").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' The destination and origin company codes are separate Short columns; assigning one leaves
    ''' the other unchanged.
    ''' </summary>
    Public Property cdEmpresaDestino() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdEmpresaDestino").AsInteger = Value
        End Set
        Get
            cdEmpresaDestino = CType(glfDados.FieldByName("cdEmpresaDestino").AsInteger, Short)
        End Get
    End Property

    Public Property cdEmpresaOrigem() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdEmpresaOrigem").AsInteger = Value
        End Set
        Get
            cdEmpresaOrigem = CType(glfDados.FieldByName("cdEmpresaOrigem").AsInteger, Short)
        End Get
    End Property

    Public Property cdMatriculaDestino() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMatriculaDestino").AsInteger = Value
        End Set
        Get
            cdMatriculaDestino = CType(glfDados.FieldByName("cdMatriculaDestino").AsInteger, Integer)
        End Get
    End Property

    Public Property sqContratoDestino() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqContratoDestino").AsInteger = Value
        End Set
        Get
            sqContratoDestino = CType(glfDados.FieldByName("sqContratoDestino").AsInteger, Short)
        End Get
    End Property

    Public Property cdMatriculaOrigem() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMatriculaOrigem").AsInteger = Value
        End Set
        Get
            cdMatriculaOrigem = CType(glfDados.FieldByName("cdMatriculaOrigem").AsInteger, Integer)
        End Get
    End Property

    Public Property sqContratoOrigem() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqContratoOrigem").AsInteger = Value
        End Set
        Get
            sqContratoOrigem = CType(glfDados.FieldByName("sqContratoOrigem").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Transfer dates for the destination and origin sides are independent text columns.
    ''' </summary>
    Public Property dtTransfDestino() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtTransfDestino").AsString = Value
        End Set
        Get
            dtTransfDestino = CType(glfDados.FieldByName("dtTransfDestino").AsString, String)
        End Get
    End Property

    Public Property dtTransfOrigem() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtTransfOrigem").AsString = Value
        End Set
        Get
            dtTransfOrigem = CType(glfDados.FieldByName("dtTransfOrigem").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Service flags for the destination and origin sides are Strings, unlike most in-prefixed
    ''' Short flags.
    ''' </summary>
    Public Property inServicoDestino() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("inServicoDestino").AsString = Value
        End Set
        Get
            inServicoDestino = CType(glfDados.FieldByName("inServicoDestino").AsString, String)
        End Get
    End Property

    Public Property inServicoOrigem() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("inServicoOrigem").AsString = Value
        End Set
        Get
            inServicoOrigem = CType(glfDados.FieldByName("inServicoOrigem").AsString, String)
        End Get
    End Property

    Public Property dtCalcRescisao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtCalcRescisao").AsString = Value
        End Set
        Get
            dtCalcRescisao = CType(glfDados.FieldByName("dtCalcRescisao").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Short code column, like the other salary-structure codes that follow.
    ''' </summary>
    Public Property cdVerbaSalario() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdVerbaSalario").AsInteger = Value
        End Set
        Get
            cdVerbaSalario = CType(glfDados.FieldByName("cdVerbaSalario").AsInteger, Short)
        End Get
    End Property

    Public Property inPensaoJudicial() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inPensaoJudicial").AsInteger = Value
        End Set
        Get
            inPensaoJudicial = CType(glfDados.FieldByName("inPensaoJudicial").AsInteger, Short)
        End Get
    End Property

    Public Property cdEstruturaSalarial() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdEstruturaSalarial").AsInteger = Value
        End Set
        Get
            cdEstruturaSalarial = CType(glfDados.FieldByName("cdEstruturaSalarial").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' cd-prefixed but declared String, so it uses AsString, unlike the other cd codes, which go
    ''' through AsInteger.
    ''' </summary>
    Public Property cdFuncaoCargo() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("cdFuncaoCargo").AsString = Value
        End Set
        Get
            cdFuncaoCargo = CType(glfDados.FieldByName("cdFuncaoCargo").AsString, String)
        End Get
    End Property

    Public Property cdGrupoFaixaSalarial() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdGrupoFaixaSalarial").AsInteger = Value
        End Set
        Get
            cdGrupoFaixaSalarial = CType(glfDados.FieldByName("cdGrupoFaixaSalarial").AsInteger, Short)
        End Get
    End Property

    Public Property cdTabelaIR() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTabelaIR").AsInteger = Value
        End Set
        Get
            cdTabelaIR = CType(glfDados.FieldByName("cdTabelaIR").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' nrSequenciaFaixa and nrSequenciaFaixaLimite are separate Short columns; this class enforces
    ''' no relation between them.
    ''' </summary>
    Public Property nrSequenciaFaixa() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("nrSequenciaFaixa").AsInteger = Value
        End Set
        Get
            nrSequenciaFaixa = CType(glfDados.FieldByName("nrSequenciaFaixa").AsInteger, Short)
        End Get
    End Property

    Public Property nrSequenciaFaixaLimite() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("nrSequenciaFaixaLimite").AsInteger = Value
        End Set
        Get
            nrSequenciaFaixaLimite = CType(glfDados.FieldByName("nrSequenciaFaixaLimite").AsInteger, Short)
        End Get
    End Property

    Public Property sqVaga() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqVaga").AsInteger = Value
        End Set
        Get
            sqVaga = CType(glfDados.FieldByName("sqVaga").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' The Supl pair plus dtFimMovtoSupl are independent columns on the current row.
    ''' </summary>
    Public Property cdMatriculaSupl() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMatriculaSupl").AsInteger = Value
        End Set
        Get
            cdMatriculaSupl = CType(glfDados.FieldByName("cdMatriculaSupl").AsInteger, Integer)
        End Get
    End Property

    Public Property sqContratoSupl() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqContratoSupl").AsInteger = Value
        End Set
        Get
            sqContratoSupl = CType(glfDados.FieldByName("sqContratoSupl").AsInteger, Short)
        End Get
    End Property

    Public Property dtFimMovtoSupl() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtFimMovtoSupl").AsString = Value
        End Set
        Get
            dtFimMovtoSupl = CType(glfDados.FieldByName("dtFimMovtoSupl").AsString, String)
        End Get
    End Property

    Public Property cdMatriculaSub() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMatriculaSub").AsInteger = Value
        End Set
        Get
            cdMatriculaSub = CType(glfDados.FieldByName("cdMatriculaSub").AsInteger, Integer)
        End Get
    End Property

    Public Property sqContratoSub() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("sqContratoSub").AsInteger = Value
        End Set
        Get
            sqContratoSub = CType(glfDados.FieldByName("sqContratoSub").AsInteger, Short)
        End Get
    End Property

    Public Property in14Sal() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("in14Sal").AsInteger = Value
        End Set
        Get
            in14Sal = CType(glfDados.FieldByName("in14Sal").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' A Short type code, separate from cdTipoContaCorrente and cdTipoContaSalario.
    ''' </summary>
    Public Property cdTipoContaDOCOP() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoContaDOCOP").AsInteger = Value
        End Set
        Get
            cdTipoContaDOCOP = CType(glfDados.FieldByName("cdTipoContaDOCOP").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' The second account set mirrors the first field by field with a Banco2 suffix.
    ''' NrAgenciaContaCorrentebanco2 uses lowercase "banco2" in both the property and the column
    ''' string.
    ''' </summary>
    Public Property NrBancoContaCorrenteBanco2() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrBancoContaCorrenteBanco2").AsInteger = Value
        End Set
        Get
            NrBancoContaCorrenteBanco2 = CType(glfDados.FieldByName("NrBancoContaCorrenteBanco2").AsInteger, Short)
        End Get
    End Property

    Public Property NrAgenciaContaCorrentebanco2() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("NrAgenciaContaCorrentebanco2").AsInteger = Value
        End Set
        Get
            NrAgenciaContaCorrentebanco2 = CType(glfDados.FieldByName("NrAgenciaContaCorrentebanco2").AsInteger, Short)
        End Get
    End Property

    Public Property NrContaCorrenteBanco2() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("NrContaCorrenteBanco2").AsString = Value
        End Set
        Get
            NrContaCorrenteBanco2 = CType(glfDados.FieldByName("NrContaCorrenteBanco2").AsString, String)
        End Get
    End Property

    Public Property dgContaCorrenteBanco2() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dgContaCorrenteBanco2").AsString = Value
        End Set
        Get
            dgContaCorrenteBanco2 = CType(glfDados.FieldByName("dgContaCorrenteBanco2").AsString, String)
        End Get
    End Property

    Public Property cdTipoContaCorrenteBanco2() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoContaCorrenteBanco2").AsInteger = Value
        End Set
        Get
            cdTipoContaCorrenteBanco2 = CType(glfDados.FieldByName("cdTipoContaCorrenteBanco2").AsInteger, Short)
        End Get
    End Property

    Public Property cdTipoContaSalario() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoContaSalario").AsInteger = Value
        End Set
        Get
            cdTipoContaSalario = CType(glfDados.FieldByName("cdTipoContaSalario").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' dtInicioCargo, dtInicioNivel, dtInicioFaixa and dtInicioPeriodo13S are plain text columns,
    ''' and nothing here updates them when CdCargo, nrNivelCargo or nrSequenciaFaixa change.
    ''' </summary>
    Public Property dtInicioCargo() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtInicioCargo").AsString = Value
        End Set
        Get
            dtInicioCargo = CType(glfDados.FieldByName("dtInicioCargo").AsString, String)
        End Get
    End Property

    Public Property dtInicioNivel() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtInicioNivel").AsString = Value
        End Set
        Get
            dtInicioNivel = CType(glfDados.FieldByName("dtInicioNivel").AsString, String)
        End Get
    End Property

    Public Property dtInicioFaixa() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtInicioFaixa").AsString = Value
        End Set
        Get
            dtInicioFaixa = CType(glfDados.FieldByName("dtInicioFaixa").AsString, String)
        End Get
    End Property

    Public Property dtInicioPeriodo13S() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtInicioPeriodo13S").AsString = Value
        End Set
        Get
            dtInicioPeriodo13S = CType(glfDados.FieldByName("dtInicioPeriodo13S").AsString, String)
        End Get
    End Property

    Public Property TpReabilitacao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("TpReabilitacao").AsString = Value
        End Set
        Get
            TpReabilitacao = CType(glfDados.FieldByName("TpReabilitacao").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' String flag; its value set is defined by whoever fills the column.
    ''' </summary>
    Public Property inPagaDiaDesligamento() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("inPagaDiaDesligamento").AsString = Value
        End Set
        Get
            inPagaDiaDesligamento = CType(glfDados.FieldByName("inPagaDiaDesligamento").AsString, String)
        End Get
    End Property

    Public Property inGeraNrFichaRegistro() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inGeraNrFichaRegistro").AsInteger = Value
        End Set
        Get
            inGeraNrFichaRegistro = CType(glfDados.FieldByName("inGeraNrFichaRegistro").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' Inclusion date is an ordinary text column; nothing here fills it automatically on assignment
    ''' or load.
    ''' </summary>
    Public Property DtInclusao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("DtInclusao").AsString = Value
        End Set
        Get
            DtInclusao = CType(glfDados.FieldByName("DtInclusao").AsString, String)
        End Get
    End Property

    Public Property dtCopiaContrato() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtCopiaContrato").AsString = Value
        End Set
        Get
            dtCopiaContrato = CType(glfDados.FieldByName("dtCopiaContrato").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' inPossuiSeguroDesemprego and inPossuiAcaoFiscal are Short flags.
    ''' </summary>
    Public Property inPossuiSeguroDesemprego() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inPossuiSeguroDesemprego").AsInteger = Value
        End Set
        Get
            inPossuiSeguroDesemprego = CType(glfDados.FieldByName("inPossuiSeguroDesemprego").AsInteger, Short)
        End Get
    End Property

    Public Property inPossuiAcaoFiscal() As Short
        Set(ByVal Value As Short)
            glfDados.FieldByName("inPossuiAcaoFiscal").AsInteger = Value
        End Set
        Get
            inPossuiAcaoFiscal = CType(glfDados.FieldByName("inPossuiAcaoFiscal").AsInteger, Short)
        End Get
    End Property

    ''' <summary>
    ''' From here on, the integer-typed properties are declared Integer rather than Short, so their
    ''' getters do not narrow.
    ''' </summary>
    Public Property indAdmissao() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("indAdmissao").AsInteger = Value
        End Set
        Get
            indAdmissao = CType(glfDados.FieldByName("indAdmissao").AsInteger, Integer)
        End Get
    End Property

    Public Property nrProcessoJudicialAdmissao() As Double
        Set(ByVal Value As Double)
            ' One of only two properties using AsDouble instead of AsCurrency, so the value is not
            ' affected by any currency handling in the container.
            glfDados.FieldByName("nrProcessoJudicialAdmissao").AsDouble = Value
        End Set
        Get
            nrProcessoJudicialAdmissao = CType(glfDados.FieldByName("nrProcessoJudicialAdmissao").AsDouble, Double)
        End Get
    End Property

    Public Property indProvimento() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("indProvimento").AsInteger = Value
        End Set
        Get
            indProvimento = CType(glfDados.FieldByName("indProvimento").AsInteger, Integer)
        End Get
    End Property

    Public Property tpContrato() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("tpContrato").AsInteger = Value
        End Set
        Get
            tpContrato = CType(glfDados.FieldByName("tpContrato").AsInteger, Integer)
        End Get
    End Property

    Public Property cdMotivoContratoTemporario() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdMotivoContratoTemporario").AsInteger = Value
        End Set
        Get
            cdMotivoContratoTemporario = CType(glfDados.FieldByName("cdMotivoContratoTemporario").AsInteger, Integer)
        End Get
    End Property

    Public Property cdNaturezaAtividade() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdNaturezaAtividade").AsInteger = Value
        End Set
        Get
            cdNaturezaAtividade = CType(glfDados.FieldByName("cdNaturezaAtividade").AsInteger, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Text date column, independent of DtAdmissao and DtPosseCargo.
    ''' </summary>
    Public Property dtNomeacao() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dtNomeacao").AsString = Value
        End Set
        Get
            dtNomeacao = CType(glfDados.FieldByName("dtNomeacao").AsString, String)
        End Get
    End Property

    Public Property dsSalarioVariavel() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("dsSalarioVariavel").AsString = Value
        End Set
        Get
            dsSalarioVariavel = CType(glfDados.FieldByName("dsSalarioVariavel").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Integer code column, related on the row to nrProcessoJudicialReintegracao and
    ''' inReintegracaoPagaJuizo only by position, not by any rule here.
    ''' </summary>
    Public Property cdTipoReintegracao() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdTipoReintegracao").AsInteger = Value
        End Set
        Get
            cdTipoReintegracao = CType(glfDados.FieldByName("cdTipoReintegracao").AsInteger, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Uses AsDouble, the same as nrProcessoJudicialAdmissao.
    ''' </summary>
    Public Property nrProcessoJudicialReintegracao() As Double
        Set(ByVal Value As Double)
            glfDados.FieldByName("nrProcessoJudicialReintegracao").AsDouble = Value
        End Set
        Get
            nrProcessoJudicialReintegracao = CType(glfDados.FieldByName("nrProcessoJudicialReintegracao").AsDouble, Double)
        End Get
    End Property

    Public Property nrLeiAnistia() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("nrLeiAnistia").AsInteger = Value
        End Set
        Get
            nrLeiAnistia = CType(glfDados.FieldByName("nrLeiAnistia").AsInteger, Integer)
        End Get
    End Property

    Public Property inReintegracaoPagaJuizo() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("inReintegracaoPagaJuizo").AsInteger = Value
        End Set
        Get
            inReintegracaoPagaJuizo = CType(glfDados.FieldByName("inReintegracaoPagaJuizo").AsInteger, Integer)
        End Get
    End Property

    ''' <summary>
    ''' The property name matches the upper-case column string exactly, as with ID_CARGO_ORIGEM.
    ''' </summary>
    Public Property OBS_APOSENTADORIA() As String
        Set(ByVal Value As String)
            glfDados.FieldByName("OBS_APOSENTADORIA").AsString = Value
        End Set
        Get
            OBS_APOSENTADORIA = CType(glfDados.FieldByName("OBS_APOSENTADORIA").AsString, String)
        End Get
    End Property

    ''' <summary>
    ''' Integer column with an upper-case name; no narrowing on read.
    ''' </summary>
    Public Property ID_CARGO_ORIGEM() As Integer
        Set(ByVal Value As Integer)
            glfDados.FieldByName("ID_CARGO_ORIGEM").AsInteger = Value
        End Set
        Get
            ID_CARGO_ORIGEM = CType(glfDados.FieldByName("ID_CARGO_ORIGEM").AsInteger, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Loads rows for the given pair through the DAL and returns True only when the DAL raised no
    ''' error and its container is not at EOF. Both parameters default to 0 and go to
    ''' clsFuncionarioDAL.Obtem unchanged; what 0 selects is decided there. Example: Obtem(1234, 1),
    ''' with the DAL reporting no error and returning a non-EOF container, yields True and leaves
    ''' the cursor where the DAL put it.
    ''' </summary>
    Public Function Obtem(Optional ByVal parcdMatricula As Integer = 0, Optional ByVal parsqContrato As Short = 0) As Boolean
        ' Starts as False; every branch below assigns it again anyway.
        Dim fiRetorno As Boolean = False

        ' The assignment happens before any check, so even when the DAL reports an error, glfDados
        ' is replaced by what it returned, and the properties then read that container.
        glfDados = glfFuncionarioDAL.Obtem(parcdMatricula, parsqContrato)

        ' A DAL error takes precedence over not-found: the DAL's message is kept, and EOF is not
        ' consulted in that case.
        If glfFuncionarioDAL.TemErro() = True Then
            glfErro = glfFuncionarioDAL.ObtemErro()
            fiRetorno = False
        ElseIf glfDados.EOF = True Then
            ' Fixed not-found text; callers showing ObtemErro display this message after an empty
            ' result.
            glfErro = "Funcionário não cadastrado."
            fiRetorno = False
        Else
            ' The success path leaves glfErro untouched, so a message from an earlier failed call
            ' is still returned by ObtemErro.
            fiRetorno = True
        End If

        ' The single exit returns the flag chosen above; callers needing the reason read
        ' ObtemErro.
        Return fiRetorno
    End Function

End Class
