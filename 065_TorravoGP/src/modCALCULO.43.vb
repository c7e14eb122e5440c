' Loads an employee's payroll source data into shared module state before calculation: encargo
' bases from the last three months, financial history from the last three years, and employer
' INSS, SAT and agreement rates for each cedência entity. Each loader builds its query from values
' set elsewhere (sncFuncionario, glcDataCalculo, GlcTipoCalculo, LocNomeTabelaValida), so
' sncFuncionario must already sit on the employee's row. Results go to shared recordsets or arrays
' that later calculation steps read. A separate check tells whether a dismissal type maps, through
' its RAIS code, to a CAGED code held in GlfContainerCAGEDAposentadoria.
Imports GP
Imports GP.[Global]
Imports System.Security.Cryptography

Imports LayoutsESocial
Imports GARMETIX.eSocial.eSocialFila
Imports eSocial.Trabalhador
Imports eSocial.Evento.Tabela
Imports GP.Dominio
Imports GARMETIX.eSocial.AuxTypes
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.Utils
Imports GP.Balancete
Imports GP.Extensoes
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary


Partial Module modCALCULO

#Region "Declaration"

#End Region

#Region "Functions"


    ''' <summary>
    ''' Returns True only when the dismissal type exists in TipoDesligamento and its CdRais value is
    ''' found as CD_CAGED in the preloaded GlfContainerCAGEDAposentadoria. An unknown dismissal type
    ''' returns False without searching the container. For example, a CdRais of 70 produces the
    ''' filter "CD_CAGED = 70".
    ''' </summary>
    Public Function funehTipoAposentadoriaCAGED(parTipoDesligamento As Short) As Boolean

        Dim locSQL As String = "SELECT CdRais FROM TipoDesligamento "
        Dim locCdRais As Short
        Dim locContainer As New clsContainer
        Dim locFiltro As String = ""

        locSQL = locSQL & " WHERE cdDesligamento = " & parTipoDesligamento

        locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

        If locContainer.EOF Then
            Return False
        End If

        ' CdRais is read as an integer and narrowed to Short, then compared directly against
        ' CD_CAGED, so the lookup matches only when the CAGED container stores that same number.
        locCdRais = locContainer("CDRAIS").AsInteger
        locFiltro = "CD_CAGED = " & locCdRais

        Return (GlfContainerCAGEDAposentadoria.LocateWhere(locFiltro, True))

    End Function

#End Region

#Region "Subs"

    ''' <summary>
    ''' Opens snpBaseEncargos with the person's encargo bases, joined on matrícula and contract to
    ''' the table named by LocNomeTabelaValida, so each row also carries dtRescisao and TemFerias.
    ''' </summary>
    Public Sub CarregaBaseEncargos()

        glbSQL = "Select distinct BaseEncargos.*, dtRescisao, TemFerias from BaseEncargos with (nolock), " & LocNomeTabelaValida
        glbSQL = glbSQL & " where cdPessoa = " & sncFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " AND BaseEncargos.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        ' A cutoff three months before glcDataCalculo is then appended, on dtCompetencia for
        ' calculation type 2 and on dtEncargo otherwise. A calculation date on the 15th of month M
        ' keeps rows from the 15th of month M-3 onward. The # delimiters around the mm/dd/yyyy
        ' text form a date literal in the query.
        glbSQL = glbSQL & " AND BaseEncargos.sqContrato = " & LocNomeTabelaValida & ".sqContrato"

        'chamado 101298
        If GlcTipoCalculo = 2 Then
            'Não pode filtrar dados que sejam posteriores a Data do Calculo.
            glbSQL = glbSQL & "   and dtCompetencia >= #" & Format6(DateAdd6("m", -3, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "#"
        Else
            'Não pode filtrar dados que sejam posteriores a Data de Encargo.
            glbSQL = glbSQL & "   and dtEncargo >= #" & Format6(DateAdd6("m", -3, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' For calculation type 1, when the employee has TemDecimo = 1 and locRescInPagtoJuntoFolha
        ' is "S", a UNION ALL also brings the person's encargo bases from contracts absent from
        ' the valid table. NULL dtRescisao and 0 TemFerias give both halves of the union the same
        ' columns.
        If GlcTipoCalculo = 1 And sncFuncionario("TemDecimo").Value = 1 And locRescInPagtoJuntoFolha = "S" Then
            glbSQL &= " UNION ALL "
            glbSQL &= " SELECT B.*, NULL as dtRescisao, 0 as TemFerias "
            glbSQL &= " FROM BASEENCARGOS B "
            glbSQL &= " WHERE B.dtEncargo >= #" & Format6(DateAdd6("m", -3, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL &= " AND B.cdPessoa = " & sncFuncionario("cdPessoa").Value
            ' Contracts are identified by concatenating matrícula and sequence, so pairs already
            ' present in the valid table stay in the first half of the union only.
            glbSQL &= " AND CONCAT(B.CdMatricula, B.sqContrato) NOT IN"
            glbSQL &= " ("
            glbSQL &= "    SELECT CONCAT(CdMatricula, sqContrato)"
            glbSQL &= "    From " & LocNomeTabelaValida
            glbSQL &= "    Where codPessoa = " & sncFuncionario("cdPessoa").Value
            glbSQL &= " )"
        End If

        If supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, supRecordsetReadOnlyForwardOnly, glbPlataforma, snpBaseEncargos) Then
        End If

    End Sub


    ''' <summary>
    ''' Copies FichaFinanceira rows for the current matrícula and contract into locFichaFinanceira,
    ''' ordered by dtCompetencia, then tpCalculo and sqHabilitacao. For a calculation date in year
    ''' Y, the year filter keeps competences from Y-3 onward.
    ''' </summary>
    Public Sub CarregaFichaFinanceira()

        glbSQL = "Select * from FichaFinanceira"
        glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and  sqContrato =" & sncFuncionario("Sqcontrato").Value

        ' 18/04/2017
        glbSQL = glbSQL & " and  year(dtCompetencia) >= " & Year(glcDataCalculo) - 3
        glbSQL = glbSQL & " order by dtCompetencia, tpCalculo, sqHabilitacao"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetReadOnlyStatic, glbPlataforma) Then
            ' Slot 0 stays empty and each row grows the array by one, so n rows end with UBound =
            ' n and entries at 1..n. An empty result leaves only slot 0. If the query cannot be
            ' opened, the array is not reset and keeps its earlier contents.
            ReDim locFichaFinanceira(0)
            Do While Not glbSnapShot.EOF
                ReDim Preserve locFichaFinanceira(UBound6(locFichaFinanceira, 1) + 1)
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).DtCompetencia = glbSnapShot("DtCompetencia").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).tpCalculo = glbSnapShot("tpCalculo").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).sqHabilitacao = glbSnapShot("sqHabilitacao").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).cdVerba = glbSnapShot("cdVerba").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).inRetificacao = glbSnapShot("inRetificacao").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).DtPagamento = glbSnapShot("DtPagamento").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).vlComplemento = glbSnapShot("vlComplemento").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).vlBaseCalculo = glbSnapShot("vlBaseCalculo").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).vlMensal = glbSnapShot("vlMensal").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).vlIntegral = glbSnapShot("vlIntegral").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).qtIntegral = glbSnapShot("qtIntegral").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).QtMensal = glbSnapShot("QtMensal").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).qtHorasIntegral = glbSnapShot("qtHorasIntegral").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).qtHorasMensal = glbSnapShot("qtHorasMensal").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).InGerado = glbSnapShot("InGerado").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).vlAuxiliar = glbSnapShot("vlAuxiliar").Value
                locFichaFinanceira(UBound6(locFichaFinanceira, 1)).InHabilitadoMovto = glbSnapShot("InHabilitadoMovto").Value
                glbSnapShot.MoveNext()
            Loop
            ' The shared glbSnapShot is closed only after every row has been copied.
            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' O cálculo do INSS vai ser por INFO 12/02/2013
    '''                                   a empresa só paga INSS quando ela está sem convenio
    '''                                    ou com convenio se na tabela de histórico de cedência tiver cedência de mão de obra
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CarregaInssEmpresa()

        ' Holds the distinct cedência entity codes, read from largest to smallest.
        Dim sncTabelaInstalacao As DAORecordset

        ' Resets the table to a single slot, so when there is no cedência history only index 0 is
        ' used.
        ReDim glbTabelaInstalacaoFPAS(0)

        glbSQL = "select distinct cdEntidade AS cdInstalacaoFPAS from historicoCedencia WITH(NOLOCK) order by cdEntidade DESC"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetReadOnlyStatic, glbPlataforma, sncTabelaInstalacao) Then
            ' Codes arrive in descending order, so the first row holds the largest code. The array
            ' is sized once to that code, and each code then serves as its own index; codes with
            ' no history keep unfilled slots.
            If Not sncTabelaInstalacao.EOF Then
                ReDim glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value))
            End If
            Do While Not sncTabelaInstalacao.EOF

                ' For each code, FunInssEmpresaSatTerceiros is called with that code as
                ' installation, using selectors "1", "2", "4" and "3" to fill pcInssEmpresa,
                ' pcSatEmpresa, pcInssEmpCConvenio and pcInssEmpSConvenio.
                glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).cdInstalacaoFPAS = sncTabelaInstalacao("cdInstalacaoFPAS").Value
                ' inss da empresa
                glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpresa = FunInssEmpresaSatTerceiros("N", 0, 0, "1", sncTabelaInstalacao("cdInstalacaoFPAS").Value)

                glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcSatEmpresa = FunInssEmpresaSatTerceiros("N", 0, 0, "2", sncTabelaInstalacao("cdInstalacaoFPAS").Value)

                ' The with-agreement rate must be fetched before the without-agreement rate,
                ' because the next lines subtract it.
                glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpCConvenio = FunInssEmpresaSatTerceiros("N", 0, 0, "4", sncTabelaInstalacao("cdInstalacaoFPAS").Value)
                glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpSConvenio = FunInssEmpresaSatTerceiros("N", 0, 0, "3", sncTabelaInstalacao("cdInstalacaoFPAS").Value)

                ' pcInssEmpSConvenio keeps only the part above the with-agreement rate, floored at
                ' zero. For example, 20 and 5.8 give 14.2, while 3 and 5.8 give 0.
                glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpSConvenio -= glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpCConvenio

                If glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpSConvenio < 0 Then
                    glbTabelaInstalacaoFPAS(CInt(sncTabelaInstalacao("cdInstalacaoFPAS").Value)).pcInssEmpSConvenio = 0
                End If
                sncTabelaInstalacao.MoveNext()
            Loop
            sncTabelaInstalacao.Close()

            ' Slot 0 receives default rates computed with installation 0, using the same
            ' subtraction and zero floor. It is filled only when the history query opened.
            glbTabelaInstalacaoFPAS(0).cdInstalacaoFPAS = 0
            ' inss da empresa
            glbTabelaInstalacaoFPAS(0).pcInssEmpresa = FunInssEmpresaSatTerceiros("N", 0, 0, "1", 0)

            glbTabelaInstalacaoFPAS(0).pcSatEmpresa = FunInssEmpresaSatTerceiros("N", 0, 0, "2", 0)

            glbTabelaInstalacaoFPAS(0).pcInssEmpCConvenio = FunInssEmpresaSatTerceiros("N", 0, 0, "4", 0)
            glbTabelaInstalacaoFPAS(0).pcInssEmpSConvenio = FunInssEmpresaSatTerceiros("N", 0, 0, "3", 0)

            glbTabelaInstalacaoFPAS(0).pcInssEmpSConvenio -= glbTabelaInstalacaoFPAS(0).pcInssEmpCConvenio

            If glbTabelaInstalacaoFPAS(0).pcInssEmpSConvenio < 0 Then
                glbTabelaInstalacaoFPAS(0).pcInssEmpSConvenio = 0
            End If


            ' Still inside the branch where the history query opened, loads into
            ' sncContribuicaoTerceiro the contributions flagged InConvenio = 'S', with their
            ' agreement's PcContribuinte and cdVerba. If the history query fails, neither slot 0
            ' nor this recordset is refreshed.
            locSQL = "SELECT ContribuicaoTerceiro.cdConvenio, ContribuicaoTerceiro.InConvenio, "
            locSQL &= " Convenio.PcContribuinte, Convenio.cdVerba "
            locSQL &= " FROM Convenio WITH(NOLOCK), ContribuicaoTerceiro WITH(NOLOCK) "
            locSQL &= " Where ContribuicaoTerceiro.InConvenio = 'S'"
            locSQL &= "   and Convenio.CdConvenio = ContribuicaoTerceiro.CdConvenio"
            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetReadOnlyStatic, glbPlataforma, sncContribuicaoTerceiro) Then
            End If
        End If
    End Sub

#End Region

End Module
