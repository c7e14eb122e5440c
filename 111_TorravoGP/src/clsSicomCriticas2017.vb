' Collects validation problems (críticas) for a set of payroll export layouts and keeps them in an
' in-memory clsContainer tree that callers read through Container. Inicializa must run first: it
' builds the outer container, which holds one row per layout code with a display name and two
' nested containers, and it assigns the layout codes that every other method compares against. The
' ValidarCampos* methods walk recordsets or containers of export data and record field-level
' críticas through AdicionarCritica. ValidarParametrizacaoObrigatorias queries the company
' database for missing configuration and records blocking críticas through
' AdicionarCriticaImpeditiva. PossuiCriticas, ExisteCritica and ExisteCriticaImpeditiva then let
' the caller decide whether to proceed, and Finaliza drops the whole tree.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' All state lives in instance fields, so one instance holds the críticas of one validation run.
''' Calling Inicializa again replaces the tree and discards everything collected before.
''' </summary>
Class clsSicomCriticas2017
    Implements ISicomCriticas

    ''' <summary>
    ''' Layout codes, all zero until Inicializa assigns them. The read-only properties below expose
    ''' them, and both the CodigoLayout keys written into the tree and the comparisons in
    ''' BuscarNomeLayout use these values.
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
    ''' Outer tree of críticas, with one row per layout code holding CodigoLayout, nmLayout and the
    ''' nested containers Criticas and CriticasImpeditivas. Inicializa creates it and Finaliza sets
    ''' it to Nothing, and every Adicionar and Existe method dereferences it, so those methods need
    ''' Inicializa to have run.
    ''' </summary>
    Private containerXML As clsContainer
    Private containerCriticas As clsContainer

    ''' <summary>
    ''' Returns the current tree, which is Nothing before Inicializa and after Finaliza.
    ''' </summary>
    Public ReadOnly Property Container() As clsContainer Implements ISicomCriticas.Container
        Get
            Return containerXML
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
    ''' CONSID, COMPETENCIA and VERBAS have no Implements clause, so they are reachable only through
    ''' the class type and not through ISicomCriticas.
    ''' </summary>
    Public ReadOnly Property CONSID() As Short
        Get
            CONSID = FIELD_CONSID
        End Get
    End Property


    Public ReadOnly Property COMPETENCIA() As Short
        Get
            COMPETENCIA = FIELD_COMPETENCIA
        End Get
    End Property

    Public ReadOnly Property VERBAS() As Short
        Get
            VERBAS = FIELD_VERBAS
        End Get
    End Property

    Public ReadOnly Property VIAP() As Short Implements ISicomCriticas.VIAP
        Get
            VIAP = FIELD_VIAP
        End Get
    End Property

    Public ReadOnly Property AFAST() As Short Implements ISicomCriticas.AFAST
        Get
            AFAST = FIELD_AFAST
        End Get
    End Property


    ''' <summary>
    ''' Replaces any previous tree, so críticas gathered before a second call are lost. The columns
    ''' of the nested containers are not declared here; AdicionarCritica and
    ''' AdicionarCriticaImpeditiva add them when they create a layout's row.
    ''' </summary>
    Public Sub Inicializa() Implements ISicomCriticas.Inicializa

        containerXML = New clsContainer
        containerXML.AddField("CodigoLayout", enuContainerDataType.DATA_INTEIRO)
        containerXML.AddField("nmLayout", enuContainerDataType.DATA_CARACTER)
        containerXML.AddField("Criticas", enuContainerDataType.DATA_CONTAINER)
        containerXML.AddField("CriticasImpeditivas", enuContainerDataType.DATA_CONTAINER)
        containerXML.AddField("Mensagem", enuContainerDataType.DATA_CARACTER)

        ' These numbers become the CodigoLayout values stored in the tree and the keys that the
        ' Existe methods search for.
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
    ''' Appends one blocking message under the layout's row and creates that row on first use.
    ''' LocateWhere also positions containerXML on the matching row, which is why the Else branch
    ''' can write straight to that row's Fields. The same message passed twice is stored twice,
    ''' because this method does no duplicate check.
    ''' </summary>
    Public Sub AdicionarCriticaImpeditiva(ByVal parCdLayout As Short, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCriticaImpeditiva
        Dim varLocKey As String

        ' Builds the filter text from the layout code; for example, layout 5 gives
        ' "CodigoLayout=5".
        varLocKey = "CodigoLayout=" & parCdLayout

        If Not containerXML.LocateWhere(varLocKey) Then

            ' Insert adds a new outer row and makes it current, so the assignments that follow
            ' fill that new row.
            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasImpeditivas").AsObject = New clsContainer
            containerXML.Fields("Criticas").AsObject = Nothing

            ' The nested container receives its single mensagem column only when it is created;
            ' later calls for the same layout just append rows to it.
            containerXML.Fields("CriticasImpeditivas").AsObject.AddField("mensagem", enuContainerDataType.DATA_CARACTER)
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        Else
            ' The row found by LocateWhere is current, so the new message row is appended to that
            ' layout's existing CriticasImpeditivas container.
            containerXML.Fields("CriticasImpeditivas").AsObject.Insert()
            containerXML.Fields("CriticasImpeditivas").AsObject("mensagem").AsString = parMemCritica
        End If

    End Sub


    ''' <summary>
    ''' Follows the same find-or-create flow as AdicionarCriticaImpeditiva. Rows in the nested
    ''' Criticas container carry three columns: identificador, which names the record the problem
    ''' belongs to and is empty for single-row layouts; nmCampo, the field label; and mensagem.
    ''' ISicomCriticas_ExisteCriticaCPF later searches this container by identificador and nmCampo.
    ''' </summary>
    Public Sub AdicionarCritica(ByVal parCdLayout As Short, ByVal identificador As Object, ByVal parnmCampo As String, ByVal parMemCritica As String) Implements ISicomCriticas.AdicionarCritica
        Dim varLocKey As String

        varLocKey = "CodigoLayout=" & parCdLayout

        If Not containerXML.LocateWhere(varLocKey) Then

            containerXML.Insert()
            containerXML.Fields("CodigoLayout").AsInteger = parCdLayout
            containerXML.Fields("nmLayout").AsString = BuscarNomeLayout(parCdLayout)
            containerXML.Fields("CriticasParametrizacao").AsObject = Nothing
            containerXML.Fields("Criticas").AsObject = New clsContainer

            ' The three columns are declared only when the layout's row is first created; the Else
            ' branch relies on them already existing.
            containerXML.Fields("Criticas").AsObject.AddField("identificador", enuContainerDataType.DATA_CARACTER)
            containerXML.Fields("Criticas").AsObject.AddField("nmCampo", enuContainerDataType.DATA_CARACTER)
            containerXML.Fields("Criticas").AsObject.AddField("mensagem", enuContainerDataType.DATA_CARACTER)
            containerXML.Fields("Criticas").AsObject.Insert()

            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parnmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
        Else
            ' Insert makes the new nested row current, so the three assignments below fill that
            ' row and not an earlier one.
            containerXML.Fields("Criticas").AsObject.Insert()

            containerXML.Fields("Criticas").AsObject("identificador").AsString = identificador
            containerXML.Fields("Criticas").AsObject("nmCampo").AsString = parnmCampo
            containerXML.Fields("Criticas").AsObject("mensagem").AsString = parMemCritica
        End If

    End Sub


    ''' <summary>
    ''' Maps a layout code to the display name that is stored in nmLayout. The ElseIf chain stops at
    ''' the first property whose value matches. A code that matches none of them returns Nothing,
    ''' which is the default result of a function declared As Object.
    ''' </summary>
    Private Function BuscarNomeLayout(ByVal parCdLayout As Short) As Object

        If parCdLayout = IDE Then
            BuscarNomeLayout = "Identificação da Remessa"
        ElseIf parCdLayout = PESSOA Then
            BuscarNomeLayout = "Pessoas Físicas"
        ElseIf parCdLayout = TEREM Then
            BuscarNomeLayout = "Teto Remuneratório"
        ElseIf parCdLayout = FLPGO Then
            BuscarNomeLayout = "Folha de Pagamento do Órgão"
        ElseIf parCdLayout = RESPINF Then
            BuscarNomeLayout = "Responsável Pelo Envio das Informações"
        ElseIf parCdLayout = CONSID Then
            BuscarNomeLayout = "Considerações"
        ElseIf parCdLayout = COMPETENCIA Then
            BuscarNomeLayout = "Competências"
        ElseIf parCdLayout = VERBAS Then
            BuscarNomeLayout = "Verbas"
        ElseIf parCdLayout = VIAP Then
            BuscarNomeLayout = "Vínculos"
        ElseIf parCdLayout = AFAST Then
            BuscarNomeLayout = "Afastamentos"
        End If
    End Function


    ''' <summary>
    ''' Returns True when the outer tree has at least one layout row, which means at least one
    ''' crítica of either kind was added. After Finaliza, or before Inicializa, the Nothing check
    ''' makes it return False instead of failing.
    ''' </summary>
    Public Function PossuiCriticas() As Boolean Implements ISicomCriticas.PossuiCriticas

        If Not containerXML Is Nothing Then
            PossuiCriticas = (containerXML.Count > 0)
        Else
            PossuiCriticas = False
        End If
    End Function


    ''' <summary>
    ''' Checks that the configuration tables the export needs are filled in for the month and
    ''' records a blocking crítica for each gap it finds. A positive parcdEmpresa runs the
    ''' per-company path, which skips the órgão and responsável checks and names that company in the
    ''' messages. Otherwise every check runs and the messages name glbCdEmpresa. The comma-separated
    ''' verba code lists are spliced unchanged into the IN (...) clauses. A query that fails makes
    ''' the function exit early and return False, the Boolean default.
    ''' </summary>
    Public Function ValidarParametrizacaoObrigatorias(ByVal parcdEmpresa As Integer, ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String, Optional ByVal parStringVerbasTCE As String = "", Optional ByVal parStringVerbasTCETODOS As String = "", Optional ByVal parStringVerbasFFCompetencia As String = "", Optional ByVal parStringVerbasDescontoTCE As String = "", Optional ByVal parStringVerbasDescontoTCETODOS As String = "", Optional ByVal parStringVerbasDescontoFFCompetencia As String = "") As Boolean Implements ISicomCriticas.ValidarParametrizacaoObrigatorias

        Dim parOrgao As Boolean
        Dim parResponsavel As Boolean
        Dim parCompetencia As Boolean
        Dim parVerbas As Short
        Dim parcargos As Short

        If parcdEmpresa > 0 Then
            parCompetencia = ValidarParametrizacaoCompetencia()

            If Not parCompetencia Then
                AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & parcdEmpresa & ") não foram parametrizadas.")
            End If

            ' The possible results of ValidarParametrizacaoVerbas are: 0 when the configuration is
            ' missing, -1 when it is configured and nothing is unmapped, 2 for unmapped earnings,
            ' 3 for unmapped deductions, and 23 for both. Results 2 and 3 each run one block
            ' below, and 23 runs both blocks.
            parVerbas = ValidarParametrizacaoVerbas(parDtCompetencia, parStringVerbasTCE, parStringVerbasTCETODOS, parStringVerbasFFCompetencia, parStringVerbasDescontoTCE, parStringVerbasDescontoTCETODOS, parStringVerbasDescontoFFCompetencia)

            If parVerbas = 0 Then
                AdicionarCriticaImpeditiva(VERBAS, "As verbas para a competência (empresa " & parcdEmpresa & ") não foram parametrizadas.")
            Else
                If parVerbas = 2 Or parVerbas = 23 Then
                    ' Lists every earnings verba (categories P and V) paid in the month that
                    ' appears in the payroll list but is missing from either the TCETODOS list or
                    ' the TCE list. UNION merges the two sets and drops duplicates, and the outer
                    ' SELECT orders the result by verba code. Format6 writes the date as a
                    ' #MM/DD/YYYY# literal.
                    If Not supCreateRecordset("SELECT * FROM (" & _
                                                                " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                                " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                                " Where V.tpCategoria in ('P','V')" & _
                                                                " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                                " and Ff.cdverba in ( " & parStringVerbasFFCompetencia & ") " & _
                                                                " and Ff.cdverba not in ( " & parStringVerbasTCETODOS & ") " & _
                                                                " UNION " & _
                                                               " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                               " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                               " Where V.tpCategoria in ('P','V')" & _
                                                               " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                               " and Ff.cdverba in ( " & parStringVerbasFFCompetencia & ") " & _
                                                               " and Ff.cdverba not in ( " & parStringVerbasTCE & ") " & _
                                                               " ) AS TESTE ORDER BY TESTE.CDVERBA", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    ' Adds one header message followed by one message per verba, and each becomes
                    ' a separate row in the VERBAS layout's blocking container.
                    If Not snpWork.EOF Then
                        AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram pagas na competência " & Trim(MesExtenso(Format6(parDtCompetencia, "MM", 0, 0))) & "/" & Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & parcdEmpresa & ") e não foram parametrizadas.")
                        Do While Not snpWork.EOF
                            AdicionarCriticaImpeditiva(VERBAS, "Verba " & Format6(snpWork("cdVerba").Value, "0000", 0, 0) & " - " & Trim(snpWork("dsVerba").Value))
                            snpWork.MoveNext()
                        Loop
                    End If
                    snpWork.Close()
                    ' When the value is 23 it is kept, so the deductions block below still runs
                    ' and then sets it to 0. Setting parVerbas to 0 makes the final And come out
                    ' False.
                    If parVerbas <> 23 Then
                        parVerbas = 0
                    End If
                End If
                ' Works like the earnings block but for category D verbas, using the three
                ' Desconto lists in place of the earnings lists.
                If parVerbas = 3 Or parVerbas = 23 Then
                    If Not supCreateRecordset("SELECT * FROM (" & _
                                                                " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                                " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                                " Where V.tpCategoria = 'D' " & _
                                                                " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                                " and Ff.cdverba in ( " & parStringVerbasDescontoFFCompetencia & ") " & _
                                                                " and Ff.cdverba not in ( " & parStringVerbasDescontoTCETODOS & ") " & _
                                                                " UNION " & _
                                                               " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                               " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                               " Where V.tpCategoria = 'D' " & _
                                                               " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                                " and Ff.cdverba in ( " & parStringVerbasDescontoFFCompetencia & ") " & _
                                                               " and Ff.cdverba not in ( " & parStringVerbasDescontoTCE & ") " & _
                                                               " ) AS TESTE ORDER BY TESTE.CDVERBA", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    If Not snpWork.EOF Then
                        AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram descontadas na competência " & Trim(MesExtenso(Format6(parDtCompetencia, "MM", 0, 0))) & "/" & Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & parcdEmpresa & ") e não foram parametrizadas.")
                        Do While Not snpWork.EOF
                            AdicionarCriticaImpeditiva(VERBAS, "Verba " & Format6(snpWork("cdVerba").Value, "0000", 0, 0) & " - " & Trim(snpWork("dsVerba").Value))
                            snpWork.MoveNext()
                        Loop
                    End If
                    snpWork.Close()
                    ' Every path that listed unmapped verbas leaves parVerbas at 0, so the overall
                    ' result is False.
                    parVerbas = 0
                End If
            End If

            ' The per-company path treats órgão and responsável as already valid, so only
            ' competências, verbas and cargos decide its result.
            parOrgao = True
            parResponsavel = True
            parcargos = ValidarParametrizacaoCargo(parDtCompetencia)
        Else
            ' Runs when parcdEmpresa is 0 or negative, and this path checks the órgão and
            ' responsável tables as well.
            parOrgao = ValidarParametrizacaoOrgao()

            If Not parOrgao Then
                AdicionarCriticaImpeditiva(IDE, "O órgão (empresa " & glbCdEmpresa & ") não foi parametrizado.")
            End If

            ' ValidarParametrizacaoResponsavel adds its own crítica for each month, so no message
            ' is added here.
            parResponsavel = ValidarParametrizacaoResponsavel(parDtCompetencia, parDtCompetenciaFinal)

            parCompetencia = ValidarParametrizacaoCompetencia()

            If Not parCompetencia Then
                AdicionarCriticaImpeditiva(COMPETENCIA, "As competências (empresa " & glbCdEmpresa & ") não foram parametrizadas.")
            End If

            parVerbas = ValidarParametrizacaoVerbas(parDtCompetencia, parStringVerbasTCE, parStringVerbasTCETODOS, parStringVerbasFFCompetencia, parStringVerbasDescontoTCE, parStringVerbasDescontoTCETODOS, parStringVerbasDescontoFFCompetencia)

            If parVerbas = 0 Then
                AdicionarCriticaImpeditiva(VERBAS, "As verbas para a competência (empresa " & glbCdEmpresa & ") não foram parametrizadas.")
            Else
                ' Same reporting as in the per-company branch above, except that the messages name
                ' glbCdEmpresa.
                If parVerbas = 2 Or parVerbas = 23 Then

                    If Not supCreateRecordset("SELECT * FROM (" & _
                                                                " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                                " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                                " Where V.tpCategoria in ('P','V')" & _
                                                                " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                                " and Ff.cdverba in ( " & parStringVerbasFFCompetencia & ") " & _
                                                                " and Ff.cdverba not in ( " & parStringVerbasTCETODOS & ") " & _
                                                                " UNION " & _
                                                               " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                               " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                               " Where V.tpCategoria in ('P','V')" & _
                                                               " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                               " and Ff.cdverba in ( " & parStringVerbasFFCompetencia & ") " & _
                                                               " and Ff.cdverba not in ( " & parStringVerbasTCE & ") " & _
                                                               " ) AS TESTE ORDER BY TESTE.CDVERBA", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    If Not snpWork.EOF Then
                        AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram pagas na competência " & Trim(MesExtenso(Format6(parDtCompetencia, "MM", 0, 0))) & "/" & Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & glbCdEmpresa & ") e não foram parametrizadas.")
                        Do While Not snpWork.EOF
                            AdicionarCriticaImpeditiva(VERBAS, "Verba " & Format6(snpWork("cdVerba").Value, "0000", 0, 0) & " - " & Trim(snpWork("dsVerba").Value))
                            snpWork.MoveNext()
                        Loop
                    End If
                    snpWork.Close()
                    If parVerbas <> 23 Then
                        parVerbas = 0
                    End If
                End If
                If parVerbas = 3 Or parVerbas = 23 Then
                    If Not supCreateRecordset("SELECT * FROM (" & _
                                                                " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                                " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                                " Where V.tpCategoria = 'D' " & _
                                                                " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                                " and Ff.cdverba in ( " & parStringVerbasDescontoFFCompetencia & ") " & _
                                                                " and Ff.cdverba not in ( " & parStringVerbasDescontoTCETODOS & ") " & _
                                                                " UNION " & _
                                                               " SELECT DISTINCT V.cdverba, V.dsverba FROM Verba V" & _
                                                               " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                               " Where V.tpCategoria = 'D' " & _
                                                               " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                                " and Ff.cdverba in ( " & parStringVerbasDescontoFFCompetencia & ") " & _
                                                               " and Ff.cdverba not in ( " & parStringVerbasDescontoTCE & ") " & _
                                                               " ) AS TESTE ORDER BY TESTE.CDVERBA", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    If Not snpWork.EOF Then
                        AdicionarCriticaImpeditiva(VERBAS, "As verbas abaixo foram descontadas na competência " & Trim(MesExtenso(Format6(parDtCompetencia, "MM", 0, 0))) & "/" & Format6(parDtCompetencia, "YYYY", 0, 0) & " (empresa " & glbCdEmpresa & ") e não foram parametrizadas.")
                        Do While Not snpWork.EOF
                            AdicionarCriticaImpeditiva(VERBAS, "Verba " & Format6(snpWork("cdVerba").Value, "0000", 0, 0) & " - " & Trim(snpWork("dsVerba").Value))
                            snpWork.MoveNext()
                        Loop
                    End If
                    snpWork.Close()
                    parVerbas = 0
                End If
            End If
            ' ValidarParametrizacaoCargo adds its blocking críticas under FLPGO itself, and its
            ' Boolean result is stored in a Short, becoming -1 or 0.
            parcargos = ValidarParametrizacaoCargo(parDtCompetencia)


        End If

        ' The Booleans become -1 for True and 0 for False when combined with the Short values, so
        ' And works bitwise here. By this point parVerbas is either 0 or -1, so the result is True
        ' only when every check passed and parVerbas is -1. For example, all checks passing with
        ' parVerbas -1 gives -1, which is True, while parVerbas 0 gives 0, which is False.
        ValidarParametrizacaoObrigatorias = parOrgao And parResponsavel And parCompetencia And parVerbas And parcargos

    End Function


    ''' <summary>
    ''' Returns True when TCMG_ORGAO has at least one row; the query filters by neither company nor
    ''' date. A failed query exits and returns the default, False.
    ''' </summary>
    Private Function ValidarParametrizacaoOrgao() As Boolean
        Dim varsql As String
        Dim rst As DAORecordset

        varsql = "SELECT * FROM TCMG_ORGAO"

        If Not supCreateRecordset(varsql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            Exit Function
        End If
        ValidarParametrizacaoOrgao = Not rst.EOF
        rst.Close()

    End Function

    ''' <summary>
    ''' Walks month by month from parDtCompetencia to parDtCompetenciaFinal. For each month it
    ''' requires a TCMG_RESPONSAVEL row whose validity period covers that month's date, and each
    ''' month without one adds its own blocking crítica. The return value reflects only the last
    ''' month checked. It is False when the start month is later than the final month, because the
    ''' loop body never runs.
    ''' </summary>
    Private Function ValidarParametrizacaoResponsavel(ByVal parDtCompetencia As String, ByVal parDtCompetenciaFinal As String) As Boolean
        Dim varsql As String
        Dim rst As DAORecordset
        Dim varDtCompetencia As String

        varDtCompetencia = parDtCompetencia

        ' Comparing yyyymm strings gives the same order as comparing dates because both strings
        ' have a fixed width; for example, "201712" <= "201801" holds both as text and as numbers.
        While Format6(varDtCompetencia, "yyyymm", 0, 0) <= Format6(parDtCompetenciaFinal, "yyyymm", 0, 0)

            varsql = "SELECT * FROM TCMG_RESPONSAVEL R WHERE #" & Format6(varDtCompetencia, "mm/dd/yyyy", 0, 0) & "# BETWEEN R.DT_INICIO_VIGENCIA AND R.DT_FINAL_VIGENCIA " & _
                     " ORDER BY DT_INICIO_VIGENCIA DESC"

            If Not supCreateRecordset(varsql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
                Exit Function
            End If
            ' Each pass overwrites the result, so an earlier month that failed does not affect the
            ' value returned when a later month passes.
            ValidarParametrizacaoResponsavel = Not rst.EOF
            If Not ValidarParametrizacaoResponsavel Then
                AdicionarCriticaImpeditiva(RESPINF, "O responsável (data " & Format6(varDtCompetencia, "mm/yyyy", 0, 0) & ") não foi parametrizado.")
            End If
            rst.Close()
            ' Moves forward one month, so the loop ends once the month passes the final month.
            varDtCompetencia = DateAdd6("m", 1, varDtCompetencia)
        End While

    End Function


    ''' <summary>
    ''' Returns True when TCMG_COMPETENCIA has any row at all, whatever the month; a failed query
    ''' returns False.
    ''' </summary>
    Private Function ValidarParametrizacaoCompetencia() As Boolean
        Dim varsql As String
        Dim rst As DAORecordset

        varsql = "SELECT * FROM TCMG_COMPETENCIA"

        If Not supCreateRecordset(varsql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            Exit Function
        End If
        ValidarParametrizacaoCompetencia = Not rst.EOF
        rst.Close()

    End Function


    ''' <summary>
    ''' Returns a code that the caller branches on. The two Short locals first hold Booleans
    ''' converted to Short (-1 for True, 0 for False). They are then overwritten with 3 when
    ''' unmapped deductions are found or 2 when unmapped earnings are found. A return of 0 means a
    ''' mapping table is empty, has no row for the month's competência with a TCE type above 0, or a
    ''' query failed. Deductions are checked before earnings, so a missing deduction mapping returns
    ''' 0 before earnings are examined.
    ''' </summary>
    Private Function ValidarParametrizacaoVerbas(ByVal parDtCompetencia As String, Optional ByVal parStringVerbasTCE As String = "", Optional ByVal parStringVerbasTCETODOS As String = "", Optional ByVal parStringVerbasFFCompetencia As String = "", Optional ByVal parStringVerbasDescontoTCE As String = "", Optional ByVal parStringVerbasDescontoTCETODOS As String = "", Optional ByVal parStringVerbasDescontoFFCompetencia As String = "") As Short
        Dim varsql As String
        Dim rst As DAORecordset
        Dim verbadesconto As Short
        Dim verbaremuneracao As Short

        varsql = "SELECT * FROM TCMG_VERBA_DESCONTO"

        ValidarParametrizacaoVerbas = 0
        verbadesconto = 0
        verbaremuneracao = 0

        If Not supCreateRecordset(varsql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            Exit Function
        End If

        ' Not rst.EOF is a Boolean, and storing it in a Short gives -1 when the table has rows and
        ' 0 when it is empty.
        verbadesconto = Not rst.EOF
        rst.Close()
        ' The month-specific query runs only when the table has at least one row, and its result
        ' replaces the flag.
        If verbadesconto Then
            verbadesconto = 0

            ' Counts as mapped only the deduction rows whose competência matches this month's date
            ' and whose CD_TIPODESCONTOTCE is above 0.
            If Not supCreateRecordset("SELECT * FROM TCMG_VERBA_DESCONTO WHERE FK_TCMG_COMPETENCIA = ( SELECT ID FROM TCMG_COMPETENCIA WHERE DT_COMPETENCIA = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "# AND " & _
                                      " CD_TIPODESCONTOTCE > 0)", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
                Exit Function
            End If

            verbadesconto = Not rst.EOF
            rst.Close()
        End If

        ' At this point the flag is only -1 or 0, and Not 0 is -1, so the function exits and
        ' returns 0 when no mapping exists.
        If Not verbadesconto Then
            Exit Function
        End If

        ' TOP 1 in each half of the UNION is enough, because only existence matters here; the
        ' caller runs the full query again when it reports the verbas.
        If Not supCreateRecordset("SELECT top 1 V.cdverba, V.dsverba FROM Verba V" & _
                                                        " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                        " Where V.tpCategoria =  'D' " & _
                                                        " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                        " and Ff.cdverba in ( " & parStringVerbasDescontoFFCompetencia & ") " & _
                                                        " and Ff.cdverba not in ( " & parStringVerbasDescontoTCETODOS & ") " & _
                                                        " UNION " & _
                                                       " SELECT top 1 V.cdverba, V.dsverba FROM Verba V" & _
                                                       " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                       " Where V.tpCategoria = 'D' " & _
                                                       " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                        " and Ff.cdverba in ( " & parStringVerbasDescontoFFCompetencia & ") " & _
                                                       " and Ff.cdverba not in ( " & parStringVerbasDescontoTCE & ") ", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            Exit Function
        End If

        If Not rst.EOF Then
            ' 3 marks deductions that were paid but are unmapped, and this replaces the -1
            ' "mapped" flag.
            verbadesconto = 3
        End If
        rst.Close()

        varsql = "SELECT * FROM TCMG_VERBA_REMUNERACAO"

        If Not supCreateRecordset(varsql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            Exit Function
        End If

        ' Uses the same Boolean-to-Short conversion as the deductions check: -1 when
        ' TCMG_VERBA_REMUNERACAO has rows, 0 when it is empty.
        verbaremuneracao = Not rst.EOF
        rst.Close()
        If verbaremuneracao Then
            verbaremuneracao = 0
            If Not supCreateRecordset("SELECT * FROM TCMG_VERBA_REMUNERACAO WHERE FK_TCMG_COMPETENCIA = ( SELECT ID FROM TCMG_COMPETENCIA WHERE DT_COMPETENCIA = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "# AND " & _
                                  " CD_TIPOREMUNERACAOTCE > 0)", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
                Exit Function
            End If
            verbaremuneracao = Not rst.EOF
            rst.Close()
        End If

        ' Exits with 0 when earnings mapping is missing, even if unmapped deductions were already
        ' found.
        If Not verbaremuneracao Then
            Exit Function
        End If

        If Not supCreateRecordset("SELECT top 1 V.cdverba, V.dsverba FROM Verba V" & _
                                                    " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                    " Where V.tpCategoria in ('P','V')" & _
                                                    " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                    " and Ff.cdverba in ( " & parStringVerbasFFCompetencia & ") " & _
                                                    " and Ff.cdverba not in ( " & parStringVerbasTCETODOS & ") " & _
                                                    " UNION " & _
                                                   " SELECT top 1 V.cdverba, V.dsverba FROM Verba V" & _
                                                   " inner join fichafinanceira FF on (Ff.cdverba = v.cdverba )" & _
                                                   " Where V.tpCategoria in ('P','V')" & _
                                                   " and ff.dtcompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                   " and Ff.cdverba in ( " & parStringVerbasFFCompetencia & ") " & _
                                                   " and Ff.cdverba not in ( " & parStringVerbasTCE & ") ", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then
            Exit Function
        End If

        If Not rst.EOF Then
            ' 2 marks earnings that were paid but are unmapped.
            verbaremuneracao = 2
        End If
        rst.Close()
        ' Combines the codes. Earnings 2 is stored first, and deductions 3 is then appended by
        ' string concatenation, which the Short return type converts back to a number. So 2 and 3
        ' give "2" & "3" = 23, while 0 and 3 give "0" & "3" = 3.
        If verbaremuneracao > 0 Then
            ValidarParametrizacaoVerbas = verbaremuneracao
        End If
        If verbadesconto > 0 Then
            ValidarParametrizacaoVerbas = ValidarParametrizacaoVerbas & verbadesconto
        End If
        ' When both flags are still -1, both mappings exist and nothing unmapped was found. The
        ' mixed cases fall through: earnings -1 with deductions 3 returns 3, and earnings 2 with
        ' deductions -1 returns 2.
        If (verbaremuneracao = -1) And (verbadesconto = -1) Then
            ValidarParametrizacaoVerbas = -1
        End If

    End Function


    ''' <summary>
    ''' Checks only the first row of the header recordset. Each required field that is blank or zero
    ''' adds a field-level crítica under IDE with an empty identificador. The VB Or operator
    ''' evaluates both operands, so each field is compared both as trimmed text and against 0.
    ''' </summary>
    Public Sub ValidarCamposIDE(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposIDE
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If
        If Trim(Snpdados("codIdentificador").Value) = "" Or Snpdados("codIdentificador").Value = 0 Then
            AdicionarCritica(IDE, "", "Código do Município TCE/MG", "Código do Município TCE/MG não foi informado")
        End If
        If Trim(Snpdados("cnpj").Value) = "" Or Snpdados("cnpj").Value = 0 Then
            AdicionarCritica(IDE, "", "Número do CNPJ do Município", "Número do CNPJ do Município não foi informado")
        End If
        If Trim(Snpdados("codOrgao").Value) = "" Or Snpdados("codOrgao").Value = 0 Then
            AdicionarCritica(IDE, "", "Código do órgão", "Código do órgão não foi informado")
        End If
        If Trim(Snpdados("tipoOrgao").Value) = "" Or Snpdados("tipoOrgao").Value = 0 Then
            AdicionarCritica(IDE, "", "Tipo do órgão", "Tipo do órgão não foi informado")
        End If
        If Trim(Snpdados("exercicioReferencia").Value) = "" Or Snpdados("exercicioReferencia").Value = 0 Then
            AdicionarCritica(IDE, "", "Exercício de referência dos arquivos do folha de pagamento", "Exercício de referência dos arquivos do folha de pagamento não foi informado")
        End If
        If Trim(Snpdados("mesReferencia").Value) = "" Or Snpdados("mesReferencia").Value = 0 Then
            AdicionarCritica(IDE, "", "Mês de referência dos arquivos do folha de pagamento", "Mês de referência dos arquivos do folha de pagamento não foi informado")
        End If
        ' The generation date fails when FormatDateTime's output is not a valid date, when it is
        ' blank, or when its leading numeric value is 0.
        If Not IsDate6(FormatDateTime(Snpdados("dataGeracao").Value)) Or Trim(Snpdados("dataGeracao").Value.ToString) = "" Or Val(Snpdados("dataGeracao").Value) = 0 Then
            AdicionarCritica(IDE, "", "Data de geração do arquivo", "Data de geração do arquivo não foi informado")
        End If
        If Trim(Snpdados("codControleRemessa").Value) = "" Or Snpdados("codControleRemessa").Value = 0 Then
            AdicionarCritica(IDE, "", "Código de controle externo da remessa", "Código de controle externo da remessa não foi informado")
        End If

    End Sub


    ''' <summary>
    ''' Loops over every person row and skips those whose tipoDocumento is 2. Every other row is
    ''' checked for type, document number, name, sex and birth date, and its críticas are keyed by
    ''' cdEmpresa-nome; for example, company 3 and name NOME give "3-NOME".
    ''' </summary>
    Public Sub ValidarCamposPESSOA(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposPESSOA
        Dim identificador As String = ""
        If Not Snpdados.EOF Then

            Snpdados.MoveFirst()

            Do While Not Snpdados.EOF
                If Snpdados("tipoDocumento").Value <> 2 Then

                    identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("nome").Value


                    If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Tipo do registro", "Tipo do registro não foi informado")
                    End If

                    If Trim(Snpdados("tipoDocumento").Value) = "" Or Snpdados("tipoDocumento").Value = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Tipo do documento", "Tipo do documento não foi informado")
                    End If

                    ' A missing document number is reported only once per identificador, because
                    ' the lookup blocks a second entry when two rows share the same company and
                    ' name.
                    If Trim(Snpdados("NRODOCUMENTO").Value) = "" Or Snpdados("NRODOCUMENTO").Value = 0 Then
                        If Not ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do documento da pessoa", identificador) Then
                            AdicionarCritica(PESSOA, identificador, "Número do documento da pessoa", "Número do documento da pessoa não foi informado")
                        End If
                    End If

                    If Trim(Snpdados("nome").Value) = "" Then
                        AdicionarCritica(PESSOA, identificador, "Nome da pessoa física", "Nome da pessoa física não foi informado")
                    End If

                    If Trim(Snpdados("indSexo").Value) = "" Then
                        AdicionarCritica(PESSOA, identificador, "Sexo da pessoa", "O sexo do servidor/pensionista não foi informado")
                    End If

                    ' The birth date fails when it is not a date, is blank, or has a leading
                    ' numeric value of 0.
                    If Not IsDate6(Snpdados("dataNascimento").Value) Or Trim(Snpdados("dataNascimento").Value.ToString) = "" Or Val(Snpdados("dataNascimento").Value) = 0 Then
                        AdicionarCritica(PESSOA, identificador, "Data de nascimento da pessoa", "Data de nascimento da pessoa não foi informada")
                    End If
                End If
                Snpdados.MoveNext()
            Loop

        End If


    End Sub


    ''' <summary>
    ''' Checks only the first row, for the record type and the ceiling value, and records críticas
    ''' under TEREM with an empty identificador.
    ''' </summary>
    Public Sub ValidarCamposTEREM(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposTEREM
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If
        If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
            AdicionarCritica(TEREM, "", "Tipo do registro", "Tipo do registro não foi informado")
        End If
        If Trim(Snpdados("vlrParaTeto").Value) = "" Or Snpdados("vlrParaTeto").Value = 0 Then
            AdicionarCritica(TEREM, "", "Valor para o teto remuneratório", "Valor para o teto remuneratório não foi informado")
        End If
    End Sub

    ''' <summary>
    ''' Runs the same checks as ValidarCamposTEREM and adds checks for the law number and the
    ''' publication date. It has no Implements clause, so it is reached through the class type
    ''' rather than the interface.
    ''' </summary>
    Public Sub ISicomCriticas_ValidarCamposTEREM2018(ByVal Snpdados As DAORecordset)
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
        ' Only blankness is tested for the publication date, not whether it is a valid date.
        If Trim(Snpdados("DT_PUBLICACAO_LEI").Value) = "" Then
            AdicionarCritica(TEREM, "", "Valor para a data publicação da lei", "Valor para a data publicação da lei não foi informada")
        End If
    End Sub


    ''' <summary>
    ''' Checks every payroll row. Type, CPF and person code are checked on all rows, and further
    ''' rules depend on tipoRegistro. Type 10 adds regime, payment type, situation, exercise date,
    ''' position mapping and net balance nature. Type 11 adds description, detailed nature and
    ''' value. Type 12 and any other type get only the shared checks.
    ''' </summary>
    Public Sub ValidarCamposFLPGO(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposFLPGO
        Dim identificador As String = ""
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If
        Do While Not Snpdados.EOF
            ' The identificador joins company, registration and contract formatted with the masks
            ' 0000, 0000000 and 00, giving each one a fixed-width, zero-padded slot.
            identificador = Format6(Snpdados("cdEmpresa").Value, "0000", 0, 0) & _
                                                    "-" & _
                                                    Format6(Snpdados("cdMatricula").Value, "0000000", 0, 0) & _
                                                    "/" & _
                                                    Format6(Snpdados("Sqcontrato").Value, "00", 0, 0)

            If Trim(Snpdados("tipoRegistro").Value) = "" Or Snpdados("tipoRegistro").Value = 0 Then
                AdicionarCritica(FLPGO, identificador, "Tipo do registro", "Tipo do registro não foi informado")
            End If
            ' A CPF that fails supValidaCPFString, is blank or is zero is reported at most once
            ' per identificador in the FLPGO layout, since several rows can share one
            ' identificador.
            If Not supValidaCPFString(Snpdados("numCPF").Value) Or Trim(Snpdados("numCPF").Value) = "" Or Snpdados("numCPF").Value = 0 Then
                If Not ISicomCriticas_ExisteCriticaCPF(FLPGO, "Número do CPF", identificador) Then
                    AdicionarCritica(FLPGO, identificador, "Número do CPF", "Número do CPF não foi informado")
                End If
            End If
            If Trim(Snpdados("codReduzidoPessoa").Value) = "" Or Snpdados("codReduzidoPessoa").Value = 0 Then
                AdicionarCritica(FLPGO, identificador, "Código identificador da pessoa", "Código identificador da pessoa não foi informado")
            End If
            If Snpdados("tipoRegistro").Value = 10 Then
                If Snpdados("regime").Value = "" Or Trim(Snpdados("regime").Value) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Sigla que informa qual o tipo de regime", "Sigla que informa qual o tipo de regime não foi informada")
                End If
                If Snpdados("indTipoPagamento").Value = "" Or Trim(Snpdados("indTipoPagamento").Value) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Tipo de pagamento", "Tipo de pagamento não foi informado")
                End If
                If Snpdados("indSituacaoServidorPensionista").Value = "" Or Trim(Snpdados("indSituacaoServidorPensionista").Value) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Servidor público ou Pensionista", "Tipo de Situação não foi informado")
                End If
                If Not IsDate6(Snpdados("DATEFETEXERCICIO").Value) Or Trim(Snpdados("DATEFETEXERCICIO").Value.ToString) = "" Or Val(Snpdados("DATEFETEXERCICIO").Value) = 0 Then
                    AdicionarCritica(FLPGO, identificador, "Data de exercício no cargo", "Data de exercício no cargo não foi informada")
                End If
                ' Null and blank text both count as a missing position type, and both give the
                ' same message.
                If IsNull(Snpdados("CD_SIGLA_TCMG").Value) Then
                    AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Tipo de Cargo / Função / Emprego não foi informado")
                ElseIf Snpdados("CD_SIGLA_TCMG").Value.ToString = "" Or Trim(Snpdados("CD_SIGLA_TCMG").Value.ToString) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Tipo de Cargo / Função / Emprego", "Tipo de Cargo / Função / Emprego não foi informado")
                End If
                ' Code 99 requires its free-text description, which is reported as missing when
                ' Null or blank.
                If Snpdados("CD_SIGLA_TCMG").Value = 99 Then
                    If IsNull(Snpdados("DS_SIGLA_TCMG").Value) Then
                        AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo, função, emprego", "Descrição do tipo de cargo, função, emprego não foi informada")
                    ElseIf Snpdados("DS_SIGLA_TCMG").Value = "" Or Trim(Snpdados("DS_SIGLA_TCMG").Value) = "" Then
                        AdicionarCritica(FLPGO, identificador, "Descrição do tipo de cargo, função, emprego", "Descrição do tipo de cargo, função, emprego não foi informada")
                    End If
                End If

                If IsNull(Snpdados("TP_REQ_TCMG").Value) Then
                    AdicionarCritica(FLPGO, identificador, "Requisito do Cargo", "Requisito do Cargo não foi informado")
                ElseIf Snpdados("TP_REQ_TCMG").Value.ToString = "" Or Trim(Snpdados("TP_REQ_TCMG").Value.ToString) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Requisito do Cargo", "Requisito do Cargo não foi informado")
                End If

                If Snpdados("natSaldoLiquido").Value = "" Then
                    ' The label in the message follows indTipoPagamento: "M" gives "mensais", "E"
                    ' gives "extra", and any other value, including blank, gives "décimo".
                    AdicionarCritica(FLPGO, identificador, "Natureza do saldo remuneratório liquido", "Natureza do saldo remuneratório liquido (" & If(Trim(Snpdados("indTipoPagamento").Value) = "M", "mensais", If(Trim(Snpdados("indTipoPagamento").Value) = "E", "extra", "décimo")) & ") não foi informada")
                End If

            ElseIf Snpdados("tipoRegistro").Value = 11 Then

                ' Type 11 rows need a description, the detailed balance nature and a non-zero
                ' value.
                If Trim(Snpdados("DescOutros").Value) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Descrição para o tipo", "Descrição para o tipo não foi informada")
                End If
                If Trim(Snpdados("natSaldoDetalhe").Value) = "" Then
                    AdicionarCritica(FLPGO, identificador, "Natureza do saldo remuneratório detalhado", "Natureza do saldo remuneratório detalhado (" & If(Trim(Snpdados("indTipoPagamento").Value) = "M", "mensais", If(Trim(Snpdados("indTipoPagamento").Value) = "E", "extra", "décimo")) & ") não foi informada")
                End If

                If Trim(Snpdados("vlrRemuneracaoDetalhada").Value) = "" Or Snpdados("vlrRemuneracaoDetalhada").Value = 0 Then
                    AdicionarCritica(FLPGO, identificador, "Valor dos rendimentos por tipo", "Valor dos rendimentos por tipo não foi informada")
                End If

            ElseIf Snpdados("tipoRegistro").Value = 12 Then
            End If

            Snpdados.MoveNext()
        Loop
    End Sub


    ''' <summary>
    ''' Checks only the first row. The identity card and the issuing body count as missing when
    ''' blank, or when numeric and equal to 0; non-numeric text passes. Críticas are added with an
    ''' empty identificador.
    ''' </summary>
    Public Sub ValidarCamposRESPINF(ByVal Snpdados As DAORecordset) Implements ISicomCriticas.ValidarCamposRESPINF

        Dim identificador As String = ""
        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()
        End If

        ' This key is used only for the CPF duplicate lookup further down.
        identificador = Snpdados("cdEmpresa").Value & "-" & Snpdados("NomeResponsavel").Value

        If Trim(Snpdados("NomeResponsavel").Value) = "" Then
            AdicionarCritica(RESPINF, "", "Nome do Responsável pelo envio", "Nome do Responsável pelo envio não foi informado")
        End If

        If Trim(Snpdados("cartIdent").Value.ToString) = "" Then
            AdicionarCritica(RESPINF, "", "Identidade do responsável", "Identidade do responsável não foi informada")
        ElseIf IsNumeric6(Snpdados("cartIdent").Value) Then
            If Val(Snpdados("cartIdent").Value) = 0 Then
                AdicionarCritica(RESPINF, "", "Identidade do responsável", "Identidade do responsável não foi informada")
            End If
        End If

        If Trim(Snpdados("orgEmissorCi").Value.ToString) = "" Then
            AdicionarCritica(RESPINF, "", "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")
        ElseIf IsNumeric6(Snpdados("orgEmissorCi").Value) Then
            If Val(Snpdados("orgEmissorCi").Value) = 0 Then
                AdicionarCritica(RESPINF, "", "Órgão emissor da carteira de identidade do responsável", "Órgão emissor da carteira de identidade do responsável não foi informado")
            End If
        End If


        ' The duplicate lookup searches the PESSOA layout under the label "Número do CPF" with
        ' this cdEmpresa-NomeResponsavel key, while the crítica itself is added under RESPINF.
        If Not supValidaCPFString(Snpdados("cpf").Value) Or Trim(Snpdados("cpf").Value.ToString) = "" Or Val(Snpdados("cpf").Value) = 0 Then
            If Not ISicomCriticas_ExisteCriticaCPF(PESSOA, "Número do CPF", identificador) Then
                AdicionarCritica(RESPINF, "", "Número do CPF do responsável", "Número do CPF do responsável não foi informado")
            End If
        End If

        ' The start and end dates use the same three-part test: not a date, blank, or a leading
        ' numeric value of 0.
        If Not IsDate6(Snpdados("dtInicio").Value) Or Trim(Snpdados("dtInicio").Value.ToString) = "" Or Val(Snpdados("dtInicio").Value) = 0 Then
            AdicionarCritica(RESPINF, "", "Data inicial", "Data inicial não foi informada")
        End If


        If Not IsDate6(Snpdados("dtFinal").Value) Or Trim(Snpdados("dtFinal").Value.ToString) = "" Or Val(Snpdados("dtFinal").Value) = 0 Then
            AdicionarCritica(RESPINF, "", "Data final", "Data final não foi informada")
        End If


    End Sub


    ''' <summary>
    ''' Returns True when the layout's Criticas container already holds a row with this
    ''' identificador and field label. Both values are quoted into the filter; for example,
    ''' identificador 1-X and label Número do CPF give "identificador= '1-X' and nmCampo = 'Número
    ''' do CPF'". It returns False when the layout has no row yet.
    ''' </summary>
    Private Function ISicomCriticas_ExisteCriticaCPF(ByRef parTipoLayout As Short, ByRef parnmCampo As String, ByRef parIdentificador As String) As Boolean
        Dim varLocKey As String

        varLocKey = "CodigoLayout=" & parTipoLayout

        If containerXML.LocateWhere(varLocKey) Then
            varLocKey = "identificador= '" & parIdentificador & "' and nmCampo = '" & parnmCampo & "'"
            ISicomCriticas_ExisteCriticaCPF = CBool(containerXML.Fields("Criticas").AsObject.LocateWhere(varLocKey, False))
        Else
            ISicomCriticas_ExisteCriticaCPF = False
        End If

    End Function

    ''' <summary>
    ''' Positions the outer tree on the layout's row and reports whether that row's
    ''' CriticasImpeditivas container is not at EOF. A layout with no row gives False.
    ''' </summary>
    Public Function ExisteCriticaImpeditiva(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCriticaImpeditiva
        Dim varLocKey As String

        varLocKey = "CodigoLayout=" & parTipoLayout

        If containerXML.LocateWhere(varLocKey) Then
            ExisteCriticaImpeditiva = Not containerXML.Fields("CriticasImpeditivas").AsObject.EOF
        Else
            ExisteCriticaImpeditiva = False
        End If

    End Function

    ''' <summary>
    ''' Returns True as soon as the layout has a row in the tree, whether that row was created for a
    ''' field-level crítica or for a blocking one.
    ''' </summary>
    Public Function ExisteCritica(ByRef parTipoLayout As Short) As Boolean Implements ISicomCriticas.ExisteCritica
        Dim varLocKey As String

        varLocKey = "CodigoLayout=" & parTipoLayout

        ExisteCritica = containerXML.LocateWhere(varLocKey)

    End Function


    ''' <summary>
    ''' Drops the tree. PossuiCriticas then returns False, and Inicializa must run again before
    ''' anything else is added.
    ''' </summary>
    Public Sub Finaliza() Implements ISicomCriticas.Finaliza
        Me.containerXML = Nothing
    End Sub


    ''' <summary>
    ''' Checks the TCE mapping of every active position used in the month's payroll. The result
    ''' starts as True, so an empty result set passes, and a failed query also exits returning True.
    ''' </summary>
    Private Function ValidarParametrizacaoCargo(ByVal parDtCompetencia As String) As Boolean
        Dim varsql As String
        Dim rst As DAORecordset

        varsql = "SELECT DISTINCT c.cdcargo,"

        ValidarParametrizacaoCargo = True

        ' The WHERE test on ffh.dtCompetencia drops the rows where the LEFT JOIN found no header,
        ' so only positions with a payroll header in that month are listed. Positions deactivated
        ' before the month are excluded, and DISTINCT collapses the many header rows of each
        ' position into one.
        If Not supCreateRecordset(varsql & _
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
                                  "           OR C.dtDesativacao >= #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#)" & _
                                  "      AND FFH.dtCompetencia = #" & Format6(parDtCompetencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                  " ORDER BY C.CdCargo", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then

            Exit Function
        End If

        While Not rst.EOF
            ' A Null in any of the three mapping columns, or a sigla or requirement code that Val
            ' reads as 0, marks the position as failing and adds a blocking crítica under the
            ' FLPGO layout.
            If IsNull(rst("CD_SIGLA_TCMG").Value) Or IsNull(rst("TP_REQ_TCMG").Value) Or IsNull(rst("DS_SIGLA_TCMG").Value) Then
                ValidarParametrizacaoCargo = False
                AdicionarCriticaImpeditiva(FLPGO, "O cargo " & rst("cdCargo").Value & " (" & rst("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")
            ElseIf Val(rst("CD_SIGLA_TCMG").Value) = 0 Or Val(rst("TP_REQ_TCMG").Value) = 0 Then
                ValidarParametrizacaoCargo = False
                AdicionarCriticaImpeditiva(FLPGO, "O cargo " & rst("cdCargo").Value & " (" & rst("dsCargo").Value & ") não possui as informações obrigatórias para o TCE.")
            ElseIf Val(rst("CD_SIGLA_TCMG").Value) = 99 Then
                If IsNull(rst("DS_SIGLA_TCMG").Value) Then
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & rst("cdCargo").Value & " (" & rst("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                ElseIf Trim(rst("DS_SIGLA_TCMG").Value) = "" Then
                    AdicionarCriticaImpeditiva(FLPGO, "O cargo " & rst("cdCargo").Value & " (" & rst("dsCargo").Value & ") não possui as informações obrigatórias (Descrição do Tipo de Cargo / Função / Emprego) para o TCE.")
                End If
            End If
            rst.MoveNext()
        End While

        rst.Close()

    End Function

    ''' <summary>
    ''' Works on a clsContainer rather than a recordset. It checks every row for the expected return
    ''' date and the TCE absence type, keyed by company, registration, contract and person name.
    ''' </summary>
    Public Sub ValidarCamposAFAST(ByVal Snpdados As clsContainer) Implements ISicomCriticas.ValidarCamposAFAST
        Dim identificador As String = ""

        If Not Snpdados.EOF Then
            Snpdados.MoveFirst()

            While Not Snpdados.EOF

                ' Formats the registration with the mask ######0-0 and pads it on the left with
                ' spaces to 9 characters, so a 7-character result gets 2 leading spaces and every
                ' identificador has the same width.
                identificador = Format6(Trim(Snpdados.FieldByName("cdMatricula").AsString), "######0-0", 0, 0)
                identificador = Space(9 - Len6(identificador)) & identificador

                ' The resulting key reads as a 4-digit company, a space, the padded registration,
                ' a slash, a 2-digit contract, a space and then the person's name.
                identificador = Format6(Trim(Snpdados.FieldByName("cdEmpresa").AsString), "0000", 0, 0) & _
                                " " & _
                                identificador & _
                                "/" & _
                                Format6(Trim(Snpdados.FieldByName("Sqcontrato").AsString), "00", 0, 0) & _
                                " " & _
                                Snpdados.FieldByName("nmPessoa").AsString

                ' The message quotes the absence start date, formatted as dd/mm/yyyy.
                If Snpdados.FieldByName("DATA_PREVISTA_RETORNO").AsString = "" Then
                    AdicionarCritica(AFAST, identificador, "Data Prevista de Retorno", "Data Prevista de Retorno não informada. Afastamento em " & Format6(Trim(Snpdados.FieldByName("DtInicioAfastamento").AsString), "dd/mm/yyyy", 0, 0) & ".")
                End If

                ' The message quotes the absence reason code, formatted with #0, and reports that
                ' the TCE situation type is missing.
                If Snpdados.FieldByName("CD_TIPO_AFASTAMENTO").AsString = "" Then
                    AdicionarCritica(AFAST, identificador, "Tipo de Afastamento", "Motivo Afastamento Verba " & Format6(Trim(Snpdados.FieldByName("cdMotivoAfastamento").AsString), "#0", 0, 0) & ". Tipo de Situação para TCE não informado.")
                End If

                Snpdados.MoveNext()
            End While
        End If
    End Sub

End Class
