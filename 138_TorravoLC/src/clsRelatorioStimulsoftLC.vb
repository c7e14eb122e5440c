' Fills a container named PROCESSO and registers it under the key XML_PROCESSO for a report built
' on clsRelatorioStimulsoft. MontaXmlProcessoPorSql queries the database by process number and
' year and adds the result set as returned. MontaXmlProcesso instead builds a single row of
' formatted text from an already loaded clsProcessoLicitatorio. Both methods register under the
' same key, and the constructors pass the file name, or the name and bytes, straight to the base
' class.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Public Class clsRelatorioStimulsoftLC
    Inherits clsRelatorioStimulsoft

    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub
    Public Sub New(pNome As String, pRelatorio() As Byte)
        MyBase.New(pNome, pRelatorio)
    End Sub
    ''' <summary>
    ''' When no row matches, it shows a message, resets the mouse pointer and returns without adding
    ''' XML_PROCESSO.
    ''' </summary>
    Public Sub MontaXmlProcessoPorSql(pNrProcesso As Integer, pdtAnoProcesso As Short, Optional pSomenteHomologado As Boolean = False, Optional pEhRegistroPreco As Boolean = False)

        Dim vlcProc As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim vlsSQL As String = ""
        vlcProc.Name = "PROCESSO"

        ' Concatenation treats Nothing as an empty string, so the query starts from blank.
        vlsSQL = Nothing
        ' Pads the unit code to four digits: code 7 becomes '00007', and Right keeps '0007'.
        vlsSQL = vlsSQL & " SELECT Right ( '0000' + Cast ( PRLT.cdunidadegestora AS VARCHAR ( 4 ) ) , 4 ) as cdUnidadeGestora ,  "
        vlsSQL = vlsSQL & "  PRLT.dtAnoProcesso   "
        ' Builds number/year text; for example, process 15 of year Y gives '15/Y'.
        vlsSQL = vlsSQL & "  , CAST(PRLT.nrProcesso AS VARCHAR(20)) + '/' + CAST(PRLT.dtAnoProcesso AS VARCHAR(10)) AS nrProcesso "
        vlsSQL = vlsSQL & "  , PRLT.nrModalidade  "
        vlsSQL = vlsSQL & "  , PRLT.daObjeto  "
        vlsSQL = vlsSQL & "  , PRLT.dtExpedicao "
        vlsSQL = vlsSQL & "  , PRLT.dtHomologacao  "
        vlsSQL = vlsSQL & "  , TP.dsTpProcesso "
        vlsSQL = vlsSQL & "  , MO.ds_Modalidade as dsModalidade "
        vlsSQL = vlsSQL & "  , PRLT.dsPrazoExecucao "
        vlsSQL = vlsSQL & "  , PRLT.dsValidadeProposta "
        vlsSQL = vlsSQL & "  , CP.daCondicaoPagamento "
        vlsSQL = vlsSQL & "  FROM ProcessoLicitatorio PRLT "
        ' These inner joins drop the process when its complement, type or modality row is missing,
        ' and the EOF check below reports that as not found.
        vlsSQL = vlsSQL & " INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.DT_ANO_PROCESSO = PRLT.dtAnoProcesso "
        vlsSQL = vlsSQL & "                                              AND PC.CD_TIPO_PROCESSO = PRLT.cdTipoProcesso "
        vlsSQL = vlsSQL & "                                              AND PC.NR_PROCESSO = PRLT.nrProcesso "
        vlsSQL = vlsSQL & " inner join TipoProcesso TP on TP.cdTpProcesso = PRLT.cdTipoProcesso "
        vlsSQL = vlsSQL & "                           and TP.cdTpModalidade = PRLT.cdTipoModalidade  "
        ' The modality row must match every flag of the process, and a null IN_ELETRONICA in the
        ' complement is compared as 0.
        vlsSQL = vlsSQL & " INNER JOIN Modalidade MO ON MO.CD_TIPO_PROCESSO = PRLT.cdTipoProcesso"
        vlsSQL = vlsSQL & "                         AND MO.CD_TIPO_MODALIDADE = PRLT.cdTipoModalidade"
        vlsSQL = vlsSQL & "                         AND MO.FL_CREDENCIAMENTO = PRLT.inCredenciamento"
        vlsSQL = vlsSQL & "                         AND MO.FL_REGISTRO_PRECO = PRLT.inRegistroPreco"
        vlsSQL = vlsSQL & "                         AND MO.FL_PREGAO_ELETRONICO = PRLT.inPregaoEletronico"
        vlsSQL = vlsSQL & "                         AND MO.FL_CONCESSAO = PRLT.idConcessao"
        vlsSQL = vlsSQL & "                         AND MO.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0)"
        vlsSQL = vlsSQL & "                         AND MO.ID_LEI_LICITACAO = PRLT.ID_LEI_LICITACAO"
        ' The left join keeps processes that have no payment condition, leaving
        ' daCondicaoPagamento null.
        vlsSQL = vlsSQL & " LEFT JOIN CondicaoPagamento CP ON CP.cdCondicaoPagamento = PRLT.cdCondicaoPagamento "
        vlsSQL = vlsSQL & " WHERE PRLT.dtAnoProcesso = " & pdtAnoProcesso
        vlsSQL = vlsSQL & "   AND PRLT.nrProcesso = " & pNrProcesso
        ' The Boolean is appended in its text form, True or False, so the default False filters on
        ' inRegistroPreco = False.
        vlsSQL = vlsSQL & "   AND PRLT.inRegistroPreco = " & pEhRegistroPreco

        If pSomenteHomologado Then
            vlsSQL = vlsSQL & " AND PRLT.dtHomologacao IS NOT NULL"
        End If

        vlcProc.LoadFromSQL(vlsSQL, Nothing, 0, False)

        If vlcProc.EOF Then
            ' One message covers both a missing process and, when pSomenteHomologado is set, a
            ' process with no homologation date.
            supSMsgBox("Processo não cadastrado ou não homologado.", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Positions on the first row before the container is handed to the report.
        vlcProc.MoveFirst()

        Me.AdicionaContainer("XML_PROCESSO", vlcProc)

    End Sub
    Public Sub MontaXmlProcesso(pProcesso As clsProcessoLicitatorio, pObjetoReduzido As Boolean)

        'utilizar este método para os relatórios de LC

        Dim vlcProc As SULibrary.clsContainer
        ' Defines six fields and inserts one row, which the assignments below fill.
        vlcProc = New SULibrary.clsContainer
        vlcProc.Name = "PROCESSO"
        vlcProc.AddField("Processo", enuContainerDataType.TypeString)
        vlcProc.AddField("Modalidade", enuContainerDataType.TypeString)
        vlcProc.AddField("Objeto", enuContainerDataType.TypeString)
        vlcProc.AddField("Expedicao", enuContainerDataType.TypeDate)
        vlcProc.AddField("Homologacao", enuContainerDataType.TypeDate)
        vlcProc.AddField("Situacao", enuContainerDataType.TypeString)

        vlcProc.Insert()
        ' For Pregão, the type and optional discount note are appended. For example, process 10 of
        ' year Y as a registration with discount gives '10/Y -  Pregão - Registro de Preços -
        ' Desconto sobre Tabela de Preço'. Other modalities get just '10/Y'.
        If pProcesso.cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Pregão Then
            vlcProc.FieldByName("Processo").AsString = pProcesso.NrProcesso & "/" & pProcesso.DtAnoProcesso & " -  " & "Pregão - " & If(pProcesso.EhRegistroPreco, "Registro de Preços", "Normal") & If(pProcesso.inMaiordescontoTabela = True, " - Desconto sobre Tabela de Preço", " ")
        Else
            vlcProc.FieldByName("Processo").AsString = pProcesso.NrProcesso & "/" & pProcesso.DtAnoProcesso
        End If


        ' Modalidade stays unset for Pregão. Other modalities get number/year, description and
        ' category, or a trailing space when there is no category.
        If pProcesso.cdTipoModalidade <> modEnuProcessoLC.enuTipoModalidade.Pregão Then
            vlcProc.FieldByName("Modalidade").AsString = pProcesso.nrModalidade & "/" & pProcesso.DtAnoProcesso & " -  " & pProcesso.dsModalidade & If(pProcesso.dsCategoria <> "", " - " & pProcesso.dsCategoria, " ")
        End If
        ' pObjetoReduzido selects daObjeto instead of dsObjeto.
        If pObjetoReduzido Then
            vlcProc.FieldByName("Objeto").AsString = pProcesso.daObjeto
        Else
            vlcProc.FieldByName("Objeto").AsString = pProcesso.dsObjeto
        End If
        ' dtExpedicao must hold a convertible date, because CDate throws on text it cannot parse,
        ' such as an empty string.
        vlcProc.FieldByName("Expedicao").AsDate = CDate(pProcesso.dtExpedicao)
        ' The homologation date is optional and is left unset when empty.
        If pProcesso.dtHomologacao <> String.Empty Then
            vlcProc.FieldByName("Homologacao").AsDate = CDate(pProcesso.dtHomologacao)
        End If
        vlcProc.FieldByName("Situacao").AsString = pProcesso.dsSituacao

        Me.AdicionaContainer("XML_PROCESSO", vlcProc)

    End Sub

End Class
