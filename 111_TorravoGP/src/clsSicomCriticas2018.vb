' Builds a per-layout table of validation messages (critiques) for a payroll export. A caller runs
' Inicializa first, then the validation routines, then reads PossuiCriticas, ExisteCritica,
' ExisteCriticaImpeditiva or Container, and finally Finaliza. The ValidarParametrizacao* functions
' query company configuration tables and record blocking (impeditive) messages. The ValidarCampos*
' subs walk the recordsets or containers being exported and record field-level messages. Both
' kinds end in containerXML, keyed by a layout code that BuscarNomeLayout turns into a display
' name. The code properties and containerXML are shared state, so nothing works until Inicializa
' has run.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Friend Class clsSicomCriticas2018
	Implements ISicomCriticas
	
	''' <summary>
	''' Layout codes, from 1 to 9, assigned only in Inicializa. Until then each reads 0, so
	''' critiques recorded earlier would all land under layout 0.
	''' </summary>
	Private FIELD_IDE As Short
	Private FIELD_PESSOA As Short
	Private FIELD_TEREM As Short
	Private FIELD_FLPGO As Short
	Private FIELD_RESPINF As Short
	Private FIELD_CONSID As Short
    Private FIELD_COMPETENCIA As Short
    Private FIELD_VERBAS As Short
    Private FIELD_VIAP As Short
    Private FIELD_AFAST As Short

	''' <summary>
	''' Top-level table with one row per layout code. Each row holds nested containers: Criticas for
	''' field messages and CriticasImpeditivas for blocking messages.
	''' </summary>
	Private containerXML As SULibrary.clsContainer
	Private containerCriticas As SULibrary.clsContainer
	
	Public Sub New()
		
	End Sub
	
	''' <summary>
	''' Hands callers the live layout table built by the Adicionar methods. It is Nothing before
	''' Inicializa and after Finaliza.
	''' </summary>
	Public ReadOnly Property Container() As SULibrary.clsContainer Implements ISicomCriticas.Container
		Get
			Container = containerXML
		End Get
	End Property
	
	Public ReadOnly Property IDE() As Short Implements ISicomCriticas.IDE
		Get
			IDE = FIELD_IDE
		End Get
	End Property
	
	Public ReadOnly Property PESSOA() As Short Implements ISicomCriticas.PESSOA
		Get
			PESSOA = FIELD_PESSOA
		End Get
	End Property
	
	Public ReadOnly Property TEREM() As Short Implements ISicomCriticas.TEREM
		Get
			TEREM = FIELD_TEREM
		End Get
	End Property
	
	Public ReadOnly Property FLPGO() As Short Implements ISicomCriticas.FLPGO
		Get
			FLPGO = FIELD_FLPGO
		End Get
	End Property
	
	Public ReadOnly Property RESPINF() As Short Implements ISicomCriticas.RESPINF
		Get
			RESPINF = FIELD_RESPINF
		End Get
	End Property
	
	''' <summary>
	''' CONSID, COMPETENCIA and VERBAS are not part of the interface mapping, but BuscarNomeLayout
	''' and the parametrization checks use them as layout keys.
	''' </summary>
	Public ReadOnly Property CONSID() As Short
		Get
			CONSID = FIELD_CONSID
		End Get
	End Property
    Public ReadOnly Property COMPETENCIA As Short
        Get
            Return FIELD_COMPETENCIA
        End Get
    End Property

    Public ReadOnly Property VERBAS As Short
        Get
            Return FIELD_VERBAS
        End Get
    End Property

    Public ReadOnly Property VIAP As Short Implements ISicomCriticas.VIAP
        Get
            Return FIELD_VIAP
        End Get
    End Property

    Public ReadOnly Property AFAST As Short Implements ISicomCriticas.AFAST
        Get
            Return FIELD_AFAST
        End Get
    End Property


    ''' <summary>
    ''' Must run before any other member. It recreates the table, which discards earlier critiques,
    ''' and assigns the layout codes that every AdicionarCritica* call and BuscarNomeLayout compare
    ''' against.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa
		
		containerXML = New SULibrary.clsContainer
		containerXML.AddField("CodigoLayout", SULibrary.enuContainerDataType.fieldtypeInt)
		containerXML.AddField("nmLayout", SULibrary.enuContainerDataType.fieldtypeString)
		' Declared as container-typed fields so each layout row can own its own sub-table of
		' messages.
		containerXML.AddField("Criticas", SULibrary.enuContainerDataType.fieldtypeContainer)
		containerXML.AddField("CriticasImpeditivas", SULibrary.enuContainerDataType.fieldtypeContainer)
        containerXML.AddField("Mensagem", SULibrary.enuContainerDataType.fieldtypeString)
		FIELD_IDE = 1
		FIELD_PESSOA = 2
		FIELD_TEREM = 3
		FIELD_FLPGO = 4
		FIELD_RESPINF = 5
		FIELD_CONSID = 6
        FIELD_COMPETENCIA = 7
        FIELD_VERBAS = 7
        FIELD_VIAP = 8
        FIELD_AFAST = 9

    End Sub
	
	''' <summary>
	''' Appends one blocking message under a layout. The first message for a layout inserts the row,
	''' names it, and creates its one-column CriticasImpeditivas sub-table. Later messages reuse the
	''' row that LocateWhere matched.
	''' </summary>
	Public Sub AdicionarCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva
		Dim Criterio As String
		' Filter text for the layout lookup. For example, code 5 gives "CodigoLayout=5".
		Criterio = "CodigoLayout=" & parCdLayout
		If containerXML.LocateWhere(Criterio, True) = False Then
			containerXML.Insert()
			containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
			containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
			' The nested container is created before its field is added, so the AddField and
			' Insert calls below act on the object stored in this row.
			containerXML.Fields("CriticasImpeditivas").AsObject = New SULibrary.clsContainer
			containerXML.Fields("Criticas").AsObject = Nothing
			containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", SULibrary.enuContainerDataType.fieldtypeString)
			containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
			containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
		Else
			' Relies on LocateWhere having left the matching layout row current, so the new
			' message goes into that layout's sub-table.
			containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
			containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
		End If
	End Sub
	
	''' <summary>
	''' Appends one field-level message under a layout, tagged with the record identifier and field
	''' name. It follows the same create-or-append pattern as AdicionarCriticaImpeditiva, but builds
	''' a three-column Criticas sub-table. ISicomCriticas_ExisteCriticaCPF searches that sub-table
	''' by identificador and nmCampo.
	''' </summary>
	Public Sub AdicionarCritica(ByVal parCdLayout As Short, ByVal identificador As Object, ByVal parnmCampo As String, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCritica
		Dim Criterio As String
		Criterio = "CodigoLayout=" & parCdLayout
		If containerXML.LocateWhere(Criterio, True) = False Then
			containerXML.Insert()
			containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
			containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
			containerXML.Fields("CriticasParametrizacao").AsObject = Nothing
			containerXML.Fields("Criticas").AsObject = New SULibrary.clsContainer
			containerXML.Fields("Criticas").AsObject.AddField("identificador", SULibrary.enuContainerDataType.fieldtypeString)
			containerXML.Fields("Criticas").AsObject.AddField("nmCampo", SULibrary.enuContainerDataType.fieldtypeString)
			containerXML.Fields("Criticas").AsObject.AddField("mensagem", SULibrary.enuContainerDataType.fieldtypeString)
			containerXML.Fields("Criticas").AsObject.Insert()
			' identificador arrives as Object. The string field receives whatever it converts to,
			' and record-less critiques pass "".
			containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parnmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
		Else
			' Appends to the Criticas sub-table of the layout row found by LocateWhere.
			containerXML.Fields("Criticas").AsObject.Insert()
			containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parnmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
		End If
		
	End Sub
	
	''' <summary>
	''' Maps a layout code to its display name. The Select compares against the code properties at
	''' call time, so it needs Inicializa to have run. A code that matches no case leaves the result
	''' as Nothing.
	''' </summary>
	Private Function BuscarNomeLayout(ByVal parCdLayout As Short) As Object
        Select Case parCdLayout
            Case IDE
                BuscarNomeLayout = "Identificação da Remessa"
            Case PESSOA
                BuscarNomeLayout = "Pessoas Físicas"
            Case TEREM
                BuscarNomeLayout = "Teto Remuneratório"
            Case FLPGO
                BuscarNomeLayout = "Folha de Pagamento do Órgão"
            Case RESPINF
                BuscarNomeLayout = "Responsável Pelo Envio das Informações"
            Case CONSID
                BuscarNomeLayout = "Considerações"
            Case COMPETENCIA
                BuscarNomeLayout = "Competências"
            Case VERBAS
                BuscarNomeLayout = "Verbas"
            Case VIAP
                BuscarNomeLayout = "Vínculos"
            Case AFAST
                BuscarNomeLayout = "Afastamentos"
        End Select

	End Function
	
	''' <summary>
	''' Counts layout rows, not messages. Any layout that received at least one critique of either
	''' kind makes this True. It returns False when containerXML is Nothing, that is, before
	''' Inicializa or after Finaliza.
	''' </summary>
	Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas
		If containerXML Is Nothing = False Then
			PossuiCriticas = containerXML.Count > 0
		Else
			PossuiCriticas = False
		End If
	End Function

    ''' <summary>
    ''' Runs the mandatory configuration checks for one competência and records blocking messages. A
    ''' positive parcdEmpresa takes a shorter path that checks only competências and cargos,
    ''' treating órgão and responsável as satisfied. Otherwise the global company is used and órgão,
    ''' responsável, competências and cargos are all checked. Unconfigured earning and deduction
    ''' verbas are checked on both paths. The optional verba-list parameters are not read here.
    ''' </summary>
    Function ValidarParametrizacaoObrigatorias(ByVal parcdEmpresa As Integer, ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String, Optional ByVal parStringVerbasTCE As String = "", Optional ByVal parStringVerbasTCETODOS As String = "", Optional ByVal parStringVerbasFFCompetencia As String = "", Optional ByVal parStringVerbasDescontoTCE As String = "", Optional ByVal parStringVerbasDescontoTCETODOS As String = "", Optional ByVal parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias
        Dim paramOrgao As Boolean
        Dim paramCargo As Short
        Dim paramResponsavel As Boolean
        Dim paramVerbas As Boolean
        Dim paramCompetencia As Boolean
        Dim cdEmpresa As Short
        ' cdEmpresa only feeds the text of the verba messages. The queries use the global company
        ' database on both paths.
        If parcdEmpresa > 0 Then
            cdEmpresa = parcdEmpresa
            paramCompetencia = ValidarParametrizacaoCompetencia()
            If paramCompetencia = False Then
                Call AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & parcdEmpresa & ") não foram parametrizadas.")
            End If
            ' These two checks are skipped on this path, so they are forced to True and cannot
            ' fail the final result.
            paramOrgao = True
            paramResponsavel = True
            paramCargo = ValidarParametrizacaoCargo(parDtCompetencia)
        Else
            cdEmpresa = glbCdEmpresa
            paramOrgao = ValidarParametrizacaoOrgao()
            If paramOrgao = False Then
                Call AdicionarCriticaImpeditiva(IDE, "O órgão (empresa " & glbCdEmpresa & ") não foi parametrizado.")
            End If
            paramResponsavel = ValidarParametrizacaoResponsavel(parDtCompetencia, parDtCompetenciaFinal)
            paramCompetencia = ValidarParametrizacaoCompetencia()
            If paramCompetencia = False Then
                Call AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & glbCdEmpresa & ") não foram parametrizadas.")
            End If
            paramCargo = ValidarParametrizacaoCargo(parDtCompetencia)
        End If

        ' Starts True and is cleared only if either verba list returns rows.
        paramVerbas = True
        Dim verbasProventosListaValidacao As DAORecordset
        verbasProventosListaValidacao = ValidarParametrizacaoVerbasProventosLista(parDtCompetencia)
        ' A non-empty result produces one header message naming the month and year, followed by
        ' one message per unconfigured verba.
        If verbasProventosListaValidacao.EOF = False Then
            Call AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram pagas na competência " & Trim(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & cdEmpresa & ") e não foram parametrizadas.")
            paramVerbas = False
            Do While verbasProventosListaValidacao.EOF = False
                ' Each verba code is padded to four digits. For example, code 15 is listed as
                ' "Verba 0015 - " followed by its trimmed description.
                Call AdicionarCriticaImpeditiva(VERBAS, "Verba " & VB6Methods.Format6(verbasProventosListaValidacao("cdVerba").Value, "0000", 0, 0) & " - " & Trim(verbasProventosListaValidacao("dsVerba").Value))
                verbasProventosListaValidacao.MoveNext()
            Loop
        End If
        ' Each recordset is closed before the next query opens, whether or not it had rows.
        verbasProventosListaValidacao.Close()

        Dim verbasDescontosListaValidacao As DAORecordset
        verbasDescontosListaValidacao = ValidarParametrizacaoVerbasDescontosLista(parDtCompetencia)
        If verbasDescontosListaValidacao.EOF = False Then
            Call AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram descontadas na competência " & Trim(MesExtenso(VB6Methods.Format6(parDtCompetencia, "MM", 0, 0))) & "/" & VB6Methods.Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & cdEmpresa & ") e não foram parametrizadas.")
            paramVerbas = False
            Do While verbasDescontosListaValidacao.EOF = False
                Call AdicionarCriticaImpeditiva(VERBAS, "Verba " & VB6Methods.Format6(verbasDescontosListaValidacao("cdVerba").Value, "0000", 0, 0) & " - " & Trim(verbasDescontosListaValidacao("dsVerba").Value))
                verbasDescontosListaValidacao.MoveNext()
            Loop
        End If
        verbasDescontosListaValidacao.Close()

        ' Combines the results bitwise. CShort(True) is -1, and a Boolean stored in the Short
        ' paramCargo is -1 or 0. When all four Booleans are True, -1 And -1 gives -1, which
        ' converts to True. If any check is False, the And yields 0, which converts to False.
        ValidarParametrizacaoObrigatorias = CShort(paramOrgao And paramResponsavel And paramCompetencia And paramVerbas) And paramCargo

    End Function

    ''' <summary>
    ''' True when TCMG_ORGAO has at least one row. It stays False if the query cannot be opened.
    ''' </summary>
    Private Function ValidarParametrizacaoOrgao() As Boolean
		
		Dim lstrSQL As String
		Dim lsngErroSQL As Integer
		Dim SNPConsulta As DAORecordset
		lstrSQL = "SELECT * FROM TCMG_ORGAO"
		ValidarParametrizacaoOrgao = False
		lsngErroSQL = supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Recordset_ConsultaSQL, glbPlataforma, SNPConsulta)
		' Not x = 0 holds only when x is -1, the value True converts to. So the recordset is read
		' only when supCreateRecordset returns -1.
		If (Not lsngErroSQL) = 0 Then
			ValidarParametrizacaoOrgao = Not SNPConsulta.EOF
			SNPConsulta.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Walks month by month from parDtCompetencia to parDtCompetenciaFinal. For each month it looks
	''' for a responsável whose validity range covers that date, adding a blocking RESPINF message
	''' for each month without one. The return value is reassigned on every pass. A query that fails
	''' to open ends the loop early.
	''' </summary>
	Private Function ValidarParametrizacaoResponsavel(ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String) As Boolean
		
		Dim lstrSQL As String
		Dim lsngErroSQL As Integer
		Dim SNPConsulta As DAORecordset
		Dim parDtCompetenciaAux As String
		parDtCompetenciaAux = parDtCompetencia
		ValidarParametrizacaoResponsavel = False
		' Compares yyyymm strings, which sort like dates. For example, 201801 through 201803 gives
		' three passes.
		Do While VB6Methods.Format6(parDtCompetenciaAux, "yyyymm", 0, 0) <= VB6Methods.Format6(parDtCompetenciaFinal, "yyyymm", 0, 0)
			' The date is written as a # delimited literal in month/day/year order, the form the
			' SQL used here expects for dates.
			lstrSQL = "SELECT * FROM TCMG_RESPONSAVEL R WHERE #" & VB6Methods.Format6(parDtCompetenciaAux, "mm/dd/yyyy", 0, 0) & "# BETWEEN R.DT_INICIO_VIGENCIA AND R.DT_FINAL_VIGENCIA " & " ORDER BY DT_INICIO_VIGENCIA DESC"
			lsngErroSQL = supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Recordset_ConsultaSQL, glbPlataforma, SNPConsulta)
			If (Not lsngErroSQL) = 0 Then
				ValidarParametrizacaoResponsavel = Not SNPConsulta.EOF
				If ValidarParametrizacaoResponsavel = False Then
                    Call AdicionarCriticaImpeditiva(RESPINF, "O responsável (data " & VB6Methods.Format6(parDtCompetenciaAux, "mm/yyyy", 0, 0) & ") não foi parametrizado.")
				End If
				SNPConsulta.Close()
			Else
				Exit Do
			End If
			' Advances one month. The day part is kept, so the BETWEEN test always uses the same
			' day of the month.
			parDtCompetenciaAux = VB6VariantMethods.DateAdd6("m", 1, parDtCompetenciaAux)
		Loop
		
	End Function
	
	''' <summary>
	''' True when TCMG_COMPETENCIA has any row at all. It does not check whether the requested
	''' competência itself is present.
	''' </summary>
	Private Function ValidarParametrizacaoCompetencia() As Boolean
		
		Dim lstrSQL As String
		Dim lsngErroSQL As Integer
		Dim SNPConsulta As DAORecordset
		lstrSQL = "SELECT * FROM TCMG_COMPETENCIA"
		ValidarParametrizacaoCompetencia = False
		lsngErroSQL = supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Recordset_ConsultaSQL, glbPlataforma, SNPConsulta)
		If (Not lsngErroSQL) = 0 Then
			ValidarParametrizacaoCompetencia = Not SNPConsulta.EOF
			SNPConsulta.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Lists distinct earning verbas (categories P and V) that appear on the financial sheet for
	''' the competência but have no TCMG_VERBA entry with a nature code. The COALESCE turns a null
	''' code into -1, so only non-null codes of 0 or more count as configured. If supConsultaSQL
	''' reports failure, the function returns Nothing.
	''' </summary>
	Private Function ValidarParametrizacaoVerbasProventosLista(ByVal parDtCompetencia As String) As Object
		
		Dim lstrSQL As String
		Dim SNPVerbas As DAORecordset
		
        lstrSQL = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" & _
                    " Inner Join Verba V ON (V.CdVerba = FF.cdVerba )" & _
                    " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                    " And V.TpCategoria IN ('P','V')" & _
                    " And FF.cdVerba NOT IN " & _
                    "(Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

		If supConsultaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC, SNPVerbas) Then
			ValidarParametrizacaoVerbasProventosLista = SNPVerbas
		End If
		
	End Function
	
	''' <summary>
	''' Same query as the earnings list, restricted to deduction verbas (category D). It returns
	''' Nothing when the query fails.
	''' </summary>
	Private Function ValidarParametrizacaoVerbasDescontosLista(ByVal parDtCompetencia As String) As Object
		
		Dim SNPVerbas As DAORecordset
		Dim lstrSQL As String
		
        lstrSQL = "Select Distinct V.CdVerba, V.dsVerba From FICHAFINANCEIRA FF" & _
                    " Inner Join Verba V ON (V.CdVerba = FF.cdVerba)" & _
                    " Where FF.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                    " And V.TpCategoria = 'D'" & _
                    " And FF.cdVerba NOT IN " & _
                    "(Select TV.CD_VERBA From TCMG_VERBA TV Where TV.CD_VERBA = V.cdVerba and COALESCE(CD_NATUREZA_RUBRICA,-1) > -1)"

		If supConsultaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC, SNPVerbas) Then
			ValidarParametrizacaoVerbasDescontosLista = SNPVerbas
		End If
		
	End Function
	
	''' <summary>
	''' Checks the identification record. Only the first row is examined. A blank or zero value in
	''' each required column adds an IDE critique with an empty identifier.
	''' </summary>
	Sub ValidarCamposIDE(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposIDE

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        ' Código do Município TCE/MG
        If Trim(Snpdados("codIdentificador").Value) = "" Or Snpdados("codIdentificador").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Código do Município TCE/MG", "Código do Município TCE/MG não foi informado")
        End If
        ' CNPJ
        If Trim(Snpdados("cnpj").Value) = "" Or Snpdados("cnpj").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Número do CNPJ do Município", "Número do CNPJ do Município não foi informado")
        End If
        ' Código do orgao 
        If Trim(Snpdados("codOrgao").Value) = "" Or Snpdados("codOrgao").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Código do órgão", "Código do órgão não foi informado")
        End If
        ' Tipo de orgao
        If Trim(Snpdados("tipoOrgao").Value) = "" Or Snpdados("tipoOrgao").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Tipo do órgão", "Tipo do órgão não foi informado")
        End If
        ' exercicio de referencia dos arquivos do folha de pagamento
        If Trim(Snpdados("exercicioReferencia").Value) = "" Or Snpdados("exercicioReferencia").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Exercício de referência dos arquivos do folha de pagamento", "Exercício de referência dos arquivos do folha de pagamento não foi informado")
        End If
        ' Mês de referência dos arquivos do folha de pagamento
        If Trim(Snpdados("mesReferencia").Value) = "" Or Snpdados("mesReferencia").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Mês de referência dos arquivos do folha de pagamento", "Mês de referência dos arquivos do folha de pagamento não foi informado")
        End If
        ' Data'
        If VB6Methods.IsDate6(FormatDateTime(Snpdados("dataGeracao").Value)) = False Or Trim(Snpdados("dataGeracao").Value) = "" Then
            Call AdicionarCritica(IDE, "", "Data de geração do arquivo", "Data de geração do arquivo não foi informado")
        End If
        ' Código sequencial de controle externo da remessa'
        If Trim(Snpdados("codControleRemessa").Value) = "" Or Snpdados("codControleRemessa").Value = 0 Then
            Call AdicionarCritica(IDE, "", "Código de controle externo da remessa", "Código de controle externo da remessa não foi informado")
        End If

    End Sub

    ''' <summary>
    ''' Variant of the person check that is not bound to the interface. Compared with
    ''' ValidarCamposPESSOA, it checks numCPF instead of NRODOCUMENTO, also rejects a zero birth
    ''' date, and skips the duplicate check and the semicolon check on the name.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposPESSOANova(ByVal Snpdados As VBLibrary.DAORecordset)
        Dim identificador As String
        identificador = ""

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
            Do While Not Snpdados.EOF

                ' Rows with document type 2 are skipped entirely.
                If Snpdados("tipoDocumento").Value <> 2 Then

                    ' The identifier is company code and name. For example, company 3 and name
                    ' "ANA" give "3-ANA", so two people with the same name in one company share an
                    ' identifier.
                    identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value

                    ' Tipo de registro
                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If
                    ' Tipo de documento
                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        Call AdicionarCritica(PESSOA, identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If
                    ' CPF'
                    If Trim(Snpdados("numCPF").Value) = "" Or Snpdados("numCPF").Value = 0 Then
                        Call AdicionarCritica(PESSOA, identificador, "CPF", "CPF não foi informado")
                    End If

                    ' Nome do servidor'
                    If Trim(Snpdados("nome").Value) = "" Then
                        Call AdicionarCritica(PESSOA, identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If

                    ' Sexo
                    If Trim(Snpdados("indSexo").Value) = "" Then
                        Call AdicionarCritica(PESSOA, identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If

                    ' Datade nascimento -----> desta forma checo se é um campo do tipo data e se é vazio
                    If VB6Methods.IsDate6(Snpdados("dataNascimento").Value) = False Or Trim(Snpdados("dataNascimento").Value) = "" Or Snpdados("dataNascimento").Value = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If

                End If
                Snpdados.MoveNext()
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Validates every person row except those with document type 2. Each missing or malformed
    ''' field adds a PESSOA critique under the identifier "cdEmpresa-nome".
    ''' </summary>
    Sub ValidarCamposPESSOA(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA
        Dim identificador As String
		identificador = ""

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
            Do While Not Snpdados.EOF

                If Snpdados("tipoDocumento").Value <> 2 Then

                    identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value

                    ' Tipo de registro
                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If
                    ' Tipo de documento
                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If
                    ' Numero do documento
                    If Trim(Snpdados("NRODOCUMENTO").Value) = "" Or Snpdados("NRODOCUMENTO").Value = 0 Then
                        ' The missing-document critique is added only once per identifier.
                        ' ISicomCriticas_ExisteCriticaCPF looks for an earlier one with the same
                        ' identifier and field name, so repeated rows for the same person do not
                        ' multiply it.
                        If ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do documento da pessoa", identificador) = False Then
                            AdicionarCritica(PESSOA, identificador, "Número do documento da pessoa", "Número do documento da pessoa não foi informado")
                        End If
                    End If

                    ' Nome do servidor'
                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(PESSOA, identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If

                    ' A semicolon in the name is reported separately.
                    If InStr(Snpdados("nome").Value, ";") > 0 Then
                        AdicionarCritica(PESSOA, identificador, "Nome da pessoa física", "Nome da pessoa física possui (;)")
                    End If

                    ' Sexo
                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(PESSOA, identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If

                    ' Datade nascimento -----> desta forma checo se é um campo do tipo data e se é vazio'
                    If VB6Methods.IsDate6(Snpdados("dataNascimento").Value) = False Or Trim(Snpdados("dataNascimento").Value) = "" Then
                        AdicionarCritica(PESSOA, identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If

                End If

                Snpdados.MoveNext()
            Loop
        End If

	End Sub
	
	''' <summary>
	''' Checks only the first row's remuneration ceiling value. A blank or zero value adds a TEREM
	''' critique.
	''' </summary>
	Sub ValidarCamposTEREM(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If
        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If
    End Sub
	
	''' <summary>
	''' Variant of the ceiling check that is not bound to the interface. It also requires the record
	''' type, the law number and the law publication date on the first row.
	''' </summary>
	Public Sub ISicomCriticas_ValidarCamposTEREM2018(ByVal Snpdados As VBLibrary.DAORecordset)
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If
        If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
            AdicionarCritica(TEREM, "", "Tipo do registro", "Tipo do registro não foi informado")
        End If
        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If
        If Trim(Snpdados("NR_LEI_TETO").Value) = "" Or Snpdados("NR_LEI_TETO").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o número da lei", "Valor para o número da lei não foi informado")
        End If
        'DT_PUBLICACAO_LEI
        If Trim(Snpdados("DT_PUBLICACAO_LEI").Value) = "" Then
            AdicionarCritica(TEREM, "", "Valor para a data publicação da lei", "Valor para a data publicação da lei não foi informada")
        End If
    End Sub
	
	''' <summary>
	''' Validates payroll rows per contract. Each new contract key triggers the full set of field
	''' checks, chosen by the situation code in indSituacaoServidorPensionista. Consecutive rows
	''' with the same key are skipped, so input grouped by contract is checked once per contract.
	''' </summary>
	Sub ValidarCamposFLPGO(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO
		Dim identificador As String
		Dim cdContratoAuxiliar As String
		identificador = ""
		cdContratoAuxiliar = ""
		If Not Snpdados.EOF Then
			Snpdados.MoveFirst()
			Do While Not Snpdados.EOF
				
				' Builds a fixed-width contract key. For example, company 1, matrícula 123 and
				' contract 2 give "0001-0000123/02".
				identificador = VB6Methods.Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados("Sqcontrato").Value, "00", 0, 0)
				' cdContratoAuxiliar holds the last key checked. A key equal to it means the same
				' contract as the previous row.
				If identificador <> cdContratoAuxiliar Then
					cdContratoAuxiliar = VB6Methods.Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & "/" & VB6Methods.Format6(Snpdados("Sqcontrato").Value, "00", 0, 0)
					' Regime'
					If Snpdados("regime").Value = "" Or Trim(Snpdados("regime").Value) = "" Then
                        Call AdicionarCritica(FLPGO, identificador, "Sigla que informa qual o tipo de regime", "Sigla que informa qual o tipo de regime não foi informada")
					End If
					
					'situacao - indSituacaoServidorPensionista'
					If Snpdados("indSituacaoServidorPensionista").Value = "" Or Trim(Snpdados("indSituacaoServidorPensionista").Value) = "" Then
                        AdicionarCritica(FLPGO, identificador, "Servidor público ou Pensionista", "Tipo de Situação não foi informado")
					End If

					'Nome da situação / indSituacaoServidorPensionista = "O"'
					If Snpdados("indSituacaoServidorPensionista").Value = "O" Then
						If IsNull(Snpdados("dscSituacao").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                        Else
                            If Trim(Snpdados("dscSituacao").Value) = "" Then
                                Call AdicionarCritica(FLPGO, identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público não foi informado")
                            End If
                            If InStr(Snpdados("dscSituacao").Value, ";") > 0 Then
                                Call AdicionarCritica(FLPGO, identificador, "Situação do Servidor = O – Outros", "Descrição da situação do servidor público possui (;)")
                            End If
                        End If

                    End If
						
					'Concessao Aposentodoria / indSituacaoServidorPensionista = "I" ou indSituacaoServidorPensionista = "P"'
					If Snpdados("indSituacaoServidorPensionista").Value = "I" Or Snpdados("indSituacaoServidorPensionista").Value = "P" Then
						If VB6Methods.IsDate6(Snpdados("DATCONCESSAOAPOSENTADORIAPENSAO").Value) = False Then
                            Call AdicionarCritica(FLPGO, identificador, "Situação do Servidor Inativo ou Pensionista", "Data de concessão da aposentadoria ou da pensão não foi informada")
                        End If
					Else
						If VB6Methods.IsDate6(Snpdados("DATCONCESSAOAPOSENTADORIAPENSAO").Value) Then
                            Call AdicionarCritica(FLPGO, identificador, "Situação do Servidor " & Snpdados("indSituacaoServidorPensionista").Value, "Data de concessão da aposentadoria ou da pensão não deve ser informada")
                        End If
					End If
					
					'Descricao de Cargo-Funcao-Emprego,Cod Brasileiro Ocupacoes,Sigla, requisito'
					If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then
                        If IsNull(Snpdados("dscCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                        Else
                            If Trim(Snpdados("dscCargo").Value) = "" Then
                                Call AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo não foi informada")
                            End If
                            If InStr(Snpdados("dscCargo").Value, ";") > 0 Then
                                Call AdicionarCritica(FLPGO, identificador, "Nome do Cargo / Função / Emprego  ", "Descrição do cargo possui (;)")
                            End If
                        End If
                    End If
					
					If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then
                        If IsNull(Snpdados("codCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                        ElseIf Snpdados("codCargo").Value = 0 Then
                            Call AdicionarCritica(FLPGO, identificador, "Código do cargo ", " Classificação Brasileira de Ocupações não foi informada")
                        End If
                    End If
					
					If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then
                        If IsNull(Snpdados("sglCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                        Else
                            If Trim(Snpdados("sglCargo").Value) = "" Then
                                AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo não foi informada")
                            End If
                            If InStr(Snpdados("sglCargo").Value, ";") > 0 Then
                                Call AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Sigla Tipo de Cargo possui (;)")
                            End If
                        End If
                    End If
					
					' Type "APO" additionally requires a description of the political-agent cargo
					' type, with the same null, blank and semicolon checks.
					If Trim(Snpdados("sglCargo").Value) = "APO" Then
                        If IsNull(Snpdados("dscAPO").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente políticonão foi informada")
                        Else
                            If Trim(Snpdados("dscAPO").Value) = "" Then
                                Call AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente político não foi informada")
                            End If
                            If InStr(Snpdados("dscAPO").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo do agente político", "Descrição do tipo de cargo do agente possui (;)")
                            End If
                        End If
                    End If
            
					If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then
                        If IsNull(Snpdados("reqCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                        ElseIf Snpdados("reqCargo").Value = 0 Then
                            AdicionarCritica(FLPGO, identificador, "Requisito do Cargo ", "Requisito do Cargo  não foi informado")
                        End If
                    End If
					
					
					' Requirement code 4 additionally needs a text description of the requirement.
					If Snpdados("reqCargo").Value = 4 Then
                        If IsNull(Snpdados("dscReqCargo").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Requisito do Cargo", "Requisito do Cargo não foi informado")
                        Else
                            If Snpdados("dscReqCargo").Value = "" Or Trim(Snpdados("dscReqCargo").Value) = "" Then
                                AdicionarCritica(FLPGO, identificador, "Requisito do Cargo", "Requisito do Cargo não foi informado")
                            End If
                            If InStr(Snpdados("dscReqCargo").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, identificador, "Requisito do Cargo", "Requisito do Cargo possui (;)")
                            End If
                        End If
                    End If
					
					'Codigo Lotacao,Nome Lotacao'
					If Snpdados("indSituacaoServidorPensionista").Value <> "P" Or Snpdados("indSituacaoServidorPensionista").Value <> "I" Then
                        If IsNull(Snpdados("dscLotacao").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                        Else
                            If Trim(Snpdados("dscLotacao").Value) = "" Then
                                AdicionarCritica(FLPGO, identificador, "Descrição da lotação", "Descrição da lotação não foi informada")
                            End If
                            If InStr(Snpdados("dscLotacao").Value, ";") > 0 Then
                                AdicionarCritica(FLPGO, identificador, "Descrição da lotação", "Descrição da lotação possui (;)")
                            End If
                        End If
                    End If
					
					'Carga Horaria'
					If Snpdados("indSituacaoServidorPensionista").Value <> "A" Or Snpdados("indSituacaoServidorPensionista").Value <> "O" Then
                        If IsNull(Snpdados("vlrCargaHorariaSemanal").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                        ElseIf Snpdados("vlrCargaHorariaSemanal").Value = 0 Then
                            AdicionarCritica(FLPGO, identificador, "Valor da carga horária", "Valor da carga horária não foi informado")
                        End If
                    End If
					
					'Data de Exercicio no Cargo'
					If Snpdados("indSituacaoServidorPensionista").Value <> "P" Then
                        If IsNull(Snpdados("DATEFETEXERCICIO").Value) Then
                            AdicionarCritica(FLPGO, identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                        Else
                            If VB6Methods.IsDate6(Snpdados("DATEFETEXERCICIO").Value) = False Then
                                AdicionarCritica(FLPGO, identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informado")
                            End If
                        End If
                    End If
					
					' sglCargo values 2 and 3 require a date of entry into the commissioned cargo.
					If Snpdados("sglCargo").Value = 2 Or Snpdados("sglCargo").Value = 3 Then
                        If VB6Methods.IsDate6(Snpdados("datComissionado").Value) = False Then
                            AdicionarCritica(FLPGO, identificador, "Data de ingresso no cargo comissionado", "Data de ingresso no cargo comissionado não foi informada")
                        End If
                    End If
					
				End If
				
				Snpdados.MoveNext()
			Loop 
		End If
	End Sub

	''' <summary>
	''' Checks the responsável row, first row only. Critiques are filed under RESPINF with an empty
	''' identifier. The local identifier, "cdEmpresa-NomeResponsavel", is used only to look for an
	''' existing CPF critique.
	''' </summary>
	Sub ValidarCamposRESPINF(ByVal Snpdados As VBLibrary.DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF
        Dim identificador As String
		identificador = ""
		If Not Snpdados.EOF Then
			Snpdados.MoveFirst()
		End If
		identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("NomeResponsavel").Value
		' Nome do Responsável pelo envio
        If Trim(Snpdados("NomeResponsavel").Value) = "" Then
            AdicionarCritica(RESPINF, "", "Nome do Responsável pelo envio", "Nome do Responsável pelo envio não foi informado")
        End If
        If InStr(Snpdados("NomeResponsavel").Value, ";") > 0 Then
            AdicionarCritica(RESPINF, "", "Nome do Responsável pelo envio", "Nome do Responsável pelo envio possui (;)")
        End If
        ' Identidade do responsável'
        If Trim(Snpdados("cartIdent").Value) = "" Or Snpdados("cartIdent").Value = "0" Then
            AdicionarCritica(RESPINF, "", "Identidade do responsável", "Identidade do responsável não foi informada")
        End If
        If InStr(Snpdados("cartIdent").Value, ";") > 0 Then
            AdicionarCritica(RESPINF, "", "Identidade do responsável", "Identidade do responsável possui (;)")
        End If
        ' Órgão emissor da carteira de identidade do responsável'
        If Trim(Snpdados("orgEmissorCi").Value) = "" Or Snpdados("orgEmissorCi").Value = "0" Then
            AdicionarCritica(RESPINF, "", "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")
        End If
        If InStr(Snpdados("orgEmissorCi").Value, ";") > 0 Then
            AdicionarCritica(RESPINF, "", "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável possui (;)")
        End If
		' CPF do responsável'
		If supValidaCPFString(Snpdados("cpf").Value) = False Or Trim(Snpdados("cpf").Value) = "" Or Snpdados("cpf").Value = 0 Then
			' The responsável CPF critique is suppressed when a PESSOA critique titled "Número do
			' CPF" already exists under the same identifier.
			If ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do CPF", identificador) = False Then
                AdicionarCritica(RESPINF, "", "Número do CPF do responsável", "Número do CPF do responsável não foi informado")
            End If
		End If
		
		' Both validity dates must parse as dates and must not be blank.
		If VB6Methods.IsDate6(Snpdados("dtInicio").Value) = False Or Trim(Snpdados("dtInicio").Value) = "" Then
			AdicionarCritica(RESPINF, "", "Data inicial", "Data inicial não foi informada")
		End If

        If VB6Methods.IsDate6(Snpdados("dtFinal").Value) = False Or Trim(Snpdados("dtFinal").Value) = "" Then
            AdicionarCritica(RESPINF, "", "Data final", "Data final não foi informada")
        End If
	End Sub

    ''' <summary>
    ''' True when the given layout has a field critique with the given identifier and field name.
    ''' The filter quotes both values in single quotes, so a name containing an apostrophe changes
    ''' the filter text. A layout row that does not exist yet gives False.
    ''' </summary>
    Private Function ISicomCriticas_ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parnmCampo As String, ByRef parIdentificador As String) As Boolean
        Dim Criterio As String
        Criterio = "CodigoLayout=" & parTipoLayout
        ISicomCriticas_ExisteCriticaCPF = False
        If containerXML.LocateWhere(Criterio, True) Then
            Criterio = "identificador= '" & parIdentificador & "' and nmCampo = '" & parnmCampo & "'"
            ISicomCriticas_ExisteCriticaCPF = containerXML.Fields("Criticas").AsObject.LocateWhere(Criterio, False)
        End If
    End Function

    ''' <summary>
    ''' True when the layout has a row and its CriticasImpeditivas sub-table is not at EOF. It reads
    ''' whichever position that sub-table is currently at.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva
        Dim Criterio As String
        Criterio = "CodigoLayout=" & parTipoLayout
        ExisteCriticaImpeditiva = False
        If containerXML.LocateWhere(Criterio, True) Then
            ExisteCriticaImpeditiva = Not containerXML.Fields("CriticasImpeditivas").AsObject.EOF
        End If
    End Function

    ''' <summary>
    ''' True when any row exists for the layout, whether it holds field critiques, blocking
    ''' critiques or both.
    ''' </summary>
    Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica
        ExisteCritica = containerXML.LocateWhere("CodigoLayout=" & parTipoLayout, True)
    End Function
	
	''' <summary>
	''' Drops the table. PossuiCriticas then returns False, and the other lookups need Inicializa
	''' again before use.
	''' </summary>
	Sub Finaliza() Implements ISicomCriticas.Finaliza
		containerXML = Nothing
	End Sub
	
	''' <summary>
	''' Checks every cargo that is active at the competência (no deactivation date, or one on or
	''' after it) and appears on the financial sheet header for that month. LEFT JOIN keeps cargos
	''' with no TCE mapping, so their mapping columns come back null. Each problem adds a blocking
	''' FLPGO message naming the cargo.
	''' </summary>
	Private Function ValidarParametrizacaoCargo(ByVal parDtCompetencia As String) As Boolean
        Dim lstrSQL As String
        Dim SNPCargos As DAORecordset

        lstrSQL = "SELECT DISTINCT c.cdcargo," & _
                  "        c.dscargo," & _
                  "        tc.CD_SIGLA_TCMG," & _
                  "        tc.DS_SIGLA_TCMG," & _
                  "        tc.TP_REQ_TCMG" & _
                  " FROM   Cargo C" & _
                  "        LEFT JOIN TCMG_Cargo_GP TC" & _
                  "               ON ( C.cdcargo = tc.cd_CArgo_gp )" & _
                  "        LEFT JOIN FichaFinanceiraHeader  ffh" & _
                  "               ON ( C.cdcargo = ffh.cdCArgo )" & _
                  " WHERE  ( C.dtDesativacao IS NULL" & _
                  "           OR C.dtDesativacao >= #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#)" & _
                  "      AND FFH.dtCompetencia = #" & VB6Methods.Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                  " ORDER BY C.CdCargo"

        ' Starts True. Only the null and zero branches below clear it.
        ValidarParametrizacaoCargo = True

        If (Not supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Recordset_ConsultaSQL, glbPlataforma, SNPCargos)) = 0 Then
            Do While SNPCargos.EOF = False
                ' Any unmapped column fails the cargo. Val then treats a sigla or requirement type
                ' of 0 as missing.
                If IsNull(SNPCargos("CD_SIGLA_TCMG").Value) Or IsNull(SNPCargos("TP_REQ_TCMG").Value) Or IsNull(SNPCargos("DS_SIGLA_TCMG").Value) Then
                    ValidarParametrizacaoCargo = False
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & SNPCargos("cdCargo").Value & " (" & SNPCargos("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")
                ElseIf Val(SNPCargos("CD_SIGLA_TCMG").Value) = 0 Or Val(SNPCargos("TP_REQ_TCMG").Value) = 0 Then
                    ValidarParametrizacaoCargo = False
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & SNPCargos("cdCargo").Value & " (" & SNPCargos("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")
                ElseIf Val(SNPCargos("CD_SIGLA_TCMG").Value) = 99 Then
                    If IsNull(SNPCargos("DS_SIGLA_TCMG").Value) Then
                        AdicionarCriticaImpeditiva(FLPGO, "O cargo " & SNPCargos("cdCargo").Value & " (" & SNPCargos("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                    ElseIf (Trim(SNPCargos("DS_SIGLA_TCMG").Value) = "") Then
                        AdicionarCriticaImpeditiva(FLPGO, "O cargo " & SNPCargos("cdCargo").Value & " (" & SNPCargos("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                    End If
                End If
                SNPCargos.MoveNext()
            Loop
            SNPCargos.Close()
        End If

    End Function

    ''' <summary>
    ''' Validates absence rows held in a container rather than a recordset. Each row without a
    ''' planned return date or a TCE absence type adds an AFAST critique, and the identifier
    ''' includes the person's name.
    ''' </summary>
    Sub ValidarCamposAFAST(ByVal Snpdados As SULibrary.clsContainer) Implements ISicomCriticas.ValidarCamposAFAST
        Dim identificador As String = ""
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
            Do While Not Snpdados.EOF
                identificador = VB6Methods.Format6(Trim(Snpdados.FieldByName("cdMatricula").AsString), "######0-0", 0, 0)
                ' Left-pads the formatted matrícula with spaces to nine characters. For example, a
                ' five-character result gets four leading spaces, so identifiers line up in
                ' listings.
                identificador = Space(9 - VB6Methods.Len6(identificador)) & identificador

                ' The full identifier is the four-digit company code, the padded matrícula, "/"
                ' and a two-digit contract number, then the person's name.
                identificador = VB6Methods.Format6(Trim(Snpdados.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & " " & identificador & "/" &
                                VB6Methods.Format6(Trim(Snpdados.FieldByName("Sqcontrato").AsString), "00", 0, 0) & " " & Snpdados.FieldByName("nmPessoa").AsString

                ' Only an empty string counts as missing here. The message quotes the absence
                ' start date in day/month/year order.
                If Snpdados.FieldByName("DATA_PREVISTA_RETORNO").AsString = "" Then
                    AdicionarCritica(AFAST, identificador, "Data Prevista de Retorno", "Data Prevista de Retorno não informada. Afastamento em " & VB6Methods.Format6(Trim(Snpdados.FieldByName("DtInicioAfastamento").AsString), "dd/mm/yyyy", 0, 0) & ".")
                End If

                If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "" Then
                    ' The message cites the absence reason code so the unmapped reason can be
                    ' found in configuration.
                    AdicionarCritica(AFAST, identificador, "Tipo de Afastamento", "Motivo Afastamento Verba " & VB6Methods.Format6(Trim(Snpdados.FieldByName("cdMotivoAfastamento").AsString), "#0", 0, 0) & ". Tipo de Situação para TCE não informado.")
                End If
                Snpdados.MoveNext()
            Loop
        End If
    End Sub

End Class
