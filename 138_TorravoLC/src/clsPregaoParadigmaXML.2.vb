' Builds the XML records for an electronic auction (pregão) export of one licitation process,
' which is identified by number, year and type. Each geraXML function builds a SQL query and loads
' it into a clsContainer. It then walks the rows, turns each row whose key column is non-empty
' into a DTO record with montaXMLRegistro, and stores the record with subGravarXMLPregao under a
' category name and the caller's pregão id and sequence. The globals glfDescontoSobreTabela and
' glbCdUsuario change several queries. geraXMLPregaoEletronico also passes its record through
' geraXMLLotesPregao and geraXMLItensPregao before storing it.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Class clsPregaoParadigmaXML
    ''' <summary>
    ''' Emits one ProdutoUnidadeMedida record for each distinct product and unit of measure in the
    ''' process. The products come from the linked price tables in discount-over-table mode, and
    ''' from the process items otherwise.
    ''' </summary>
    Private Function geraXMLProdutoUnidadeMedida(parNrProcesso As Integer, parAnoProcesso As Short, parcdTipoProcesso As Short, parIdPregaoEletronico As Integer, parSEQUENCIA As Integer) As String

        Dim vlSQL As String = ""
        Dim vlNomeDTO As String = "produtounidademedidadto"

        Dim vlDados As New SULibrary.clsContainer

        Dim vlXML As String = ""

        'Página de detalhamento
        If glfDescontoSobreTabela Then
            ' A price table becomes a product code made of "4" plus the table code zero-padded to
            ' five digits, so table 12 becomes '4'+'00012' = '400012'. Every row gets the unit
            ' code returned by ObterCodigoUnidadMedidaParametro, inserted into the query as a
            ' literal.
            vlSQL &= String.Format("
                select DISTINCT
                    '{0}'+right('00000'+cast(TP.cd_Tabela as VARCHAR(5)), 5) as scdproduto,
                    {1} as scdunidademedida
                from ProcessoLicitatorio PL                
                inner join Tabela_Preco_Processo TPP on TPP.FK_Processo_Licitatorio = PL.PKID
                inner join Tabela_Preco as TP on TP.PKID = TPP.FK_Tabela_Preco
                where PL.nrProcesso = {2}
                  and PL.dtAnoProcesso = {3}
                  and PL.cdTipoProcesso = {4}
                ", "4", ObterCodigoUnidadMedidaParametro(), parNrProcesso, parAnoProcesso, parcdTipoProcesso)

        Else

            ' Each item of the process is joined to its product through cdMaterial, so the
            ' product's own unit of measure is used. DISTINCT collapses items that repeat the same
            ' material.
            vlSQL &= " SELECT DISTINCT PROD.cdmaterial as scdproduto "
            vlSQL &= "       ,PROD.cdunidademedida as scdunidademedida "
            vlSQL &= "   FROM Produto AS PROD "
            vlSQL &= "  INNER JOIN ITEMOBJETO I ON I.cdMaterial = PROD.cdMaterial  "
            vlSQL &= "  INNER JOIN PROCESSOLICITATORIO P ON  I.dtAnoProcesso = P.dtAnoProcesso  "
            vlSQL &= "         AND I.nrProcesso = P.nrProcesso  "
            vlSQL &= "         AND I.cdTipoProcesso = P.cdTipoProcesso "
            vlSQL &= " WHERE P.nrProcesso = " & parNrProcesso & " and P.dtAnoProcesso = " & parAnoProcesso & " "
            vlSQL &= "   AND P.cdTipoProcesso = " & parcdTipoProcesso

        End If

        ' The field layout is built from the query first, then the rows are loaded with that
        ' layout. All functions here follow this same three-step load.
        vlDados.DeleteAll()   '   ApagaCamposMemoria
        vlDados.LoadFieldsFromSQL(vlSQL, Nothing, 0)
        vlDados.LoadFromSQL(vlSQL, Nothing, 0, False)

        vlDados.MoveFirst()
        While Not vlDados.EOF()

            ' The XML is cleared on every row, so a row with an empty key never stores the
            ' previous row's record again.
            vlXML = ""

            If vlDados.FieldByName("scdproduto").AsString <> "" Then
                vlXML = montaXMLRegistro(vlDados, vlNomeDTO)
            End If

            If vlXML <> "" Then
                subGravarXMLPregao(vlXML, parIdPregaoEletronico, parSEQUENCIA, "ProdutoUnidadeMedida")
            End If

            vlDados.MoveNext()

        End While

        vlDados = Nothing

    End Function

    ''' <summary>
    ''' The currency data is a constant one-row select with no FROM, so exactly one Moeda record is
    ''' produced for the pregão.
    ''' </summary>
    Private Function geraXMLMoeda(parIdPregaoEletronico As Integer, parSEQUENCIA As Integer) As String

        Dim vlSQL As String = ""
        Dim vlNomeDTO As String = "moedadto"

        Dim vlDados As New SULibrary.clsContainer

        Dim vlXML As String = ""

        vlSQL &= " SELECT 1 as scdmoeda "
        vlSQL &= "       ,'R' as ssgmoeda "
        vlSQL &= "       ,'Real' as sdsmoeda "

        vlDados.DeleteAll()   '   ApagaCamposMemoria
        vlDados.LoadFieldsFromSQL(vlSQL, Nothing, 0)
        vlDados.LoadFromSQL(vlSQL, Nothing, 0, False)

        vlDados.MoveFirst()
        While Not vlDados.EOF()

            vlXML = ""

            If vlDados.FieldByName("scdmoeda").AsString <> "" Then
                vlXML = montaXMLRegistro(vlDados, vlNomeDTO)
            End If

            If vlXML <> "" Then
                subGravarXMLPregao(vlXML, parIdPregaoEletronico, parSEQUENCIA, "Moeda")
            End If

            vlDados.MoveNext()

        End While

        vlDados = Nothing

    End Function

    ''' <summary>
    ''' Emits an EmpresaCondicaoPagamento link between the direct-administration unit and the
    ''' process's payment condition. It returns the XML of the last row visited, or "" if that row
    ''' was skipped.
    ''' </summary>
    Private Function geraXMLEmpresaCondicaoPagamento(parNrProcesso As Integer, parAnoProcesso As Short, parcdTipoProcesso As Short, parIdPregaoEletronico As Integer, parSEQUENCIA As Integer) As String

        Dim vlSQL As String = ""
        Dim vlNomeDTO As String = "empresacondicaopagamentodto"

        Dim vlDados As New SULibrary.clsContainer

        Dim vlXML As String = ""
        ' The unit code is prefixed with "UG" and padded to four digits, for example 7 becomes
        ' "UG0007". The same code is built in the user and payment-condition queries.
        Dim vlEmpresa As String = "UG" & Format6(funRetornaUGAdministracaoDireta(), "0000", 0, 0)


        vlSQL &= " SELECT DISTINCT "
        ' The unit code is concatenated into the query as a string literal, so every row carries
        ' the same scdempresa value.
        vlSQL &= "        '" & vlEmpresa & "' as scdempresa "
        vlSQL &= "        ,cdCondicaoPagamento as scdcondicaopagamento "
        vlSQL &= "        FROM PROCESSOLICITATORIO "
        vlSQL &= "       WHERE NrProcesso = " & parNrProcesso & " AND "
        vlSQL &= "             DtAnoProcesso = " & parAnoProcesso & " AND "
        vlSQL &= "             CdTipoProcesso = " & parcdTipoProcesso


        vlDados.DeleteAll()   '   ApagaCamposMemoria
        vlDados.LoadFieldsFromSQL(vlSQL, Nothing, 0)
        vlDados.LoadFromSQL(vlSQL, Nothing, 0, False)

        vlDados.MoveFirst()
        While Not vlDados.EOF()

            vlXML = ""

            If vlDados.FieldByName("scdempresa").AsString <> "" Then
                vlXML = montaXMLRegistro(vlDados, vlNomeDTO)
            End If

            If vlXML <> "" Then
                subGravarXMLPregao(vlXML, parIdPregaoEletronico, parSEQUENCIA, "EmpresaCondicaoPagamento")
            End If

            vlDados.MoveNext()

        End While

        vlDados = Nothing

        geraXMLEmpresaCondicaoPagamento = vlXML

    End Function

    ''' <summary>
    ''' Emits the Usuario record for the current user, with a list of profile ids appended after the
    ''' DTO fields through a one-row helper container.
    ''' </summary>
    Private Function geraXMLUsuarioPregao(parIdPregaoEletronico As Integer, parSEQUENCIA As Integer) As String

        Dim vlSQL As String = ""
        Dim vlNomeDTO As String = "usuariodto"

        Dim vlDados As clsContainer
        Dim vlDadosPerfil As clsContainer

        Dim vlXML As String = ""
        Dim vlEmpresa As String = "UG" & Format6(funRetornaUGAdministracaoDireta(), "0000", 0, 0)
        Dim vlCdUsuario As Integer

        ' User codes 0 and 1 are never looked up. The record is built for user 2 instead, matching
        ' the rule in geraXMLPregaoEletronico, so the creator user and the exported user agree.
        If glbCdUsuario = 1 Or glbCdUsuario = 0 Then 'Intregrator - Significa que é chamada de background
            vlCdUsuario = 2
        Else
            vlCdUsuario = glbCdUsuario
        End If


        vlSQL = ""
        vlSQL &= " SELECT cdusuario as scdusuario "
        vlSQL &= "        ,nmusuario as snmusuario "
        vlSQL &= "        ,dsemail as sdsemailcontato "
        ' Situation 1 and profile 3 are fixed values selected into the row. Profile 3 is later
        ' moved into the lstidperfil list rather than written as a plain field.
        vlSQL &= "        ,1 as ncdsituacao "
        vlSQL &= "        ,'" & vlEmpresa & "' as scdempresa "
        vlSQL &= "        ,3 as lstidperfil " 'Definindo Colaborador
        vlSQL &= "   FROM USUARIO "
        vlSQL &= "  WHERE  cdUsuario = " & vlCdUsuario

        vlDados = New clsContainer
        vlDados.DeleteAll()   '   ApagaCamposMemoria
        vlDados.LoadFieldsFromSQL(vlSQL, Nothing, 0)
        vlDados.LoadFromSQL(vlSQL, Nothing, 0, False)

        vlDadosPerfil = New clsContainer
        ' The helper container has a single integer column, "int". addConjuntoDadosXML receives it
        ' to render the profile list.
        vlDadosPerfil.AddField("int", enuContainerDataType.cllcInteger)
        vlDadosPerfil.DeleteAll()


        vlDados.MoveFirst()
        While Not vlDados.EOF()

            vlXML = ""

            If vlDados.FieldByName("scdusuario").AsString <> "" Then

                ' Email Contato e obrigatorio , verificar se email vazio substituir por email padrao - LC-200
                If Trim(vlDados.FieldByName("sdsemailcontato").AsString) = "" Then
                    vlDados.FieldByName("sdsemailcontato").AsString = "emailnaoexistente@exemplo.example"
                End If

                vlXML = montaXMLRegistro(vlDados, vlNomeDTO)

                '**** Carregar int com os perfis usuarios
                vlDadosPerfil.Insert()
                ' One entry is inserted holding the row's profile id. The container is emptied
                ' right after the list is appended, so the next user row does not inherit this
                ' entry.
                vlDadosPerfil.FieldByName("int").AsInteger = vlDados.FieldByName("lstidperfil").AsInteger
                vlXML = addConjuntoDadosXML(vlXML, vlDadosPerfil, "lstidperfil")

                vlDadosPerfil.DeleteAll()

            End If

            If vlXML <> "" Then
                subGravarXMLPregao(vlXML, parIdPregaoEletronico, parSEQUENCIA, "Usuario")
            End If

            vlDados.MoveNext()

        End While

        vlDados = Nothing
        vlDadosPerfil = Nothing

    End Function

    ''' <summary>
    ''' Emits the CondicaoPagamento record for the payment condition referenced by the process,
    ''' tagged with the same unit code as the other records.
    ''' </summary>
    Private Function geraXMLCondicaoPagamento(parNrProcesso As Integer, parAnoProcesso As Short, parcdTipoProcesso As Short, parIdPregaoEletronico As Integer, parSEQUENCIA As Integer) As String

        Dim vlSQL As String = ""
        Dim vlNomeDTO As String = "condicaopagamentodto"

        Dim vlDados As New SULibrary.clsContainer

        Dim vlXML As String = ""
        Dim vlEmpresa As String = "UG" & Format6(funRetornaUGAdministracaoDireta(), "0000", 0, 0)


        vlSQL &= "  SELECT DISTINCT A.cdcondicaopagamento AS scdcondicaopagamento  "
        ' The description is cast to VARCHAR(1000), so anything longer is cut to 1000 characters
        ' in the record.
        vlSQL &= "     ,CAST(A.dscondicaopagamento AS VARCHAR(1000)) AS sdscondicaopagamento  "
        vlSQL &= "  ,'" & vlEmpresa & "' as scdempresa "
        vlSQL &= " FROM CONDICAOPAGAMENTO A "
        vlSQL &= " INNER JOIN PROCESSOLICITATORIO P ON  A.cdCondicaoPagamento = P.cdCondicaoPagamento "
        vlSQL &= " WHERE P.nrProcesso = " & parNrProcesso
        vlSQL &= "   AND P.dtAnoProcesso = " & parAnoProcesso
        vlSQL &= "   AND P.cdTipoProcesso = " & parcdTipoProcesso


        vlDados.DeleteAll()   '   ApagaCamposMemoria
        vlDados.LoadFieldsFromSQL(vlSQL, Nothing, 0)
        vlDados.LoadFromSQL(vlSQL, Nothing, 0, False)

        vlDados.MoveFirst()
        While Not vlDados.EOF()

            vlXML = ""

            If vlDados.FieldByName("scdcondicaopagamento").AsString <> "" Then
                vlXML = montaXMLRegistro(vlDados, vlNomeDTO)
            End If

            If vlXML <> "" Then
                subGravarXMLPregao(vlXML, parIdPregaoEletronico, parSEQUENCIA, "CondicaoPagamento")
            End If

            vlDados.MoveNext()

        End While

        vlDados = Nothing

    End Function

    ''' <summary>
    ''' Emits the main PregaoEletronico record. It maps process columns to DTO fields and fills many
    ''' fixed settings as constants. It then merges dates with separate hour columns, appends lots
    ''' when apuração is by lot, appends items, and stores the result. It returns the XML of the
    ''' last row visited.
    ''' </summary>
    Private Function geraXMLPregaoEletronico(parNrProcesso As Integer, parAnoProcesso As Short, parcdTipoProcesso As Short, parIdPregaoEletronico As Integer, parSEQUENCIA As Integer) As String

        Dim vlSQL As String = ""
        Dim vlNomeDTO As String = "pregaoeletronicodto"

        Dim vlDados As clsContainer

        Dim vlXML As String = ""
        Dim vlCdUsuario As Integer

        If glbCdUsuario = 1 Or glbCdUsuario = 0 Then 'Intregrator - Significa que é chamada de background
            vlCdUsuario = 2
        Else
            vlCdUsuario = glbCdUsuario
        End If

        vlDados = New clsContainer

        vlSQL = ""
        ' The process number and year are joined with a slash for display. The edital number uses
        ' nrmodalidade with the same year.
        vlSQL &= "  select cast(nrprocesso as varchar(5)) + '/' + cast(dtanoprocesso as varchar(4)) as snrprocessodisplay "
        vlSQL &= "        ,cast(nrmodalidade as varchar(5)) + '/' + cast(dtanoprocesso as varchar(4)) as snredital "
        vlSQL &= "        ,[daobjeto] as sdsobjeto "
        vlSQL &= "        ,[dtinicioenvioproposta] as tdtinicialproposta "
        vlSQL &= "        ,[dtterminorecebimento] as tdtfinalproposta "
        vlSQL &= "        ,[dtetapalances] as tdtinicialdisputa "
        vlSQL &= "        ,2 as bflrestrito "
        ' The flag is compared with -1, the stored True value, so lot bidding gives apuração type
        ' 2 and anything else gives 1. Type 2 later triggers geraXMLLotesPregao.
        vlSQL &= "        ,case when [inlanceporlote] = -1 then 2 else 1 end as nidtipoapuracao "
        vlSQL &= "        ,[dscriterio] as sdstermo "

        vlSQL &= "        ,'' as sdsobservacao            "
        vlSQL &= "        ,0 as bfltermo                  "


        vlSQL &= "        ,[cdcondicaopagamento] as scdcondicaopagamento "

        vlSQL &= "        ,2 as nnrcasasdecimais          "
        vlSQL &= "        ,18000 as ncdtemplate           "
        vlSQL &= "        ," & vlCdUsuario & "  as scdusuariocriador  "
        vlSQL &= "        ,0  as ncdsituacao              "
        vlSQL &= "        ,1  as scdprazoentrega          "
        ' Modality 3 is sent in discount-over-table mode and 1 otherwise. This is the same global
        ' flag that switches the product query.
        vlSQL &= String.Format("       ,{0} as nidmodalidade ", If(glfDescontoSobreTabela, 3, 1)) 'Fixado com Desconto sobre a tabela de preços
        vlSQL &= "        ,1  as bflchatbilateral         "
        vlSQL &= "        ,2  as nidpropostaprocedencia   "
        vlSQL &= "        ,3  as nidpropostamarca         "
        vlSQL &= "        ,1  as bfirequercrc             "
        vlSQL &= "        ,0  as nidsupersimples          "
        vlSQL &= "        ,2  as nidpropostaanexo         "
        vlSQL &= "        ,1  as scdmoeda                 "
        ' Registro de preço stored as -1 gives pregão type 2, and any other value gives 1.
        vlSQL &= "        ,case when [inregistropreco] = -1 then 2 else 1 end as ncdpregaotipo "
        vlSQL &= "        ,0  as nqtitenspagina           "
        vlSQL &= "        ,2  as nidpropostamodelo        "
        vlSQL &= "        ,1  as bflpublicaredital        "
        vlSQL &= "        ,2  as bflexigecapacitacao      "
        vlSQL &= "        ,1  as bflaplicalei123          "
        vlSQL &= "        ,'UG' + Completa(cdunidadegestora,'0000')  as scdcomprador "
        vlSQL &= "        ,0  as nidautoencerramento      "
        ' Hours are stored as integers such as 930. The SQL left-pads them to four characters,
        ' "0930", so the VB code below can split hours and minutes by position.
        vlSQL &= "        ,RIGHT('0000'+ CAST(hriniciorecebimentomanha AS VARCHAR(4)),4) hriniciorecebimentomanha "
        vlSQL &= "        ,RIGHT('0000'+ CAST(hrterminorecebimento AS VARCHAR(4)),4)  hrterminorecebimento "
        vlSQL &= "        ,RIGHT('0000'+ CAST(hretapalances AS VARCHAR(4)),4)  hretapalances "
        vlSQL &= "  FROM [PROCESSOLICITATORIO] "

        vlSQL &= " WHERE nrProcesso = " & parNrProcesso & " and dtAnoProcesso = " & parAnoProcesso
        vlSQL &= "   AND cdTipoProcesso = " & parcdTipoProcesso

        vlDados.DeleteAll()   '   ApagaCamposMemoria
        vlDados.LoadFieldsFromSQL(vlSQL, Nothing, 0)
        vlDados.LoadFromSQL(vlSQL, Nothing, 0, False)


        vlDados.MoveFirst()
        Dim vlMin_Ini As String = ""
        Dim vlHORA_Ini As String = ""

        While Not vlDados.EOF()
            vlXML = ""

            If vlDados.FieldByName("snrprocessodisplay").AsString <> "" Then


                'Ajustes Horário
                'dtInicioEnvioProposta hrInicioRecebimentoManha
                If vlDados.FieldByName("hrInicioRecebimentoManha").AsString <> "" Then
                    ' Minutes are the last two characters. Hours are everything before them,
                    ' padded back to two digits: "0930" gives "09" and "30", and a three-character
                    ' "930" gives Left "9", then "009", then Right "09".
                    vlMin_Ini = Right(vlDados.FieldByName("hrInicioRecebimentoManha").AsString, 2)
                    vlHORA_Ini = Right("00" & Left(vlDados.FieldByName("hrInicioRecebimentoManha").AsString, Len6(vlDados.FieldByName("hrInicioRecebimentoManha").AsString) - 2), 2)
                    ' The date part of the column is replaced by an ISO-like timestamp, for
                    ' example "…T09:30:00-02:00". The seconds and the -02:00 offset are fixed
                    ' text.
                    vlDados.FieldByName("tdtinicialproposta").AsString = Format6(vlDados.FieldByName("tdtinicialproposta").AsDate, "yyyy-mm-dd", 0, 0) & "T" & vlHORA_Ini & ":" & vlMin_Ini & ":00-02:00"
                End If

                'dtTerminoRecebimento  hrTerminoRecebimento 
                If vlDados.FieldByName("hrTerminoRecebimento").AsString <> "" Then
                    vlMin_Ini = Right(vlDados.FieldByName("hrTerminoRecebimento").AsString, 2)
                    vlHORA_Ini = Right("00" & Left(vlDados.FieldByName("hrTerminoRecebimento").AsString, Len6(vlDados.FieldByName("hrTerminoRecebimento").AsString) - 2), 2)
                    vlDados.FieldByName("tdtfinalproposta").AsString = Format6(vlDados.FieldByName("tdtfinalproposta").AsDate, "yyyy-mm-dd", 0, 0) & "T" & vlHORA_Ini & ":" & vlMin_Ini & ":00-02:00"
                End If

                'dtEtapaLances hrEtapaLances
                If vlDados.FieldByName("hrEtapaLances").AsString <> "" Then
                    vlMin_Ini = Right(vlDados.FieldByName("hrEtapaLances").AsString, 2)
                    vlHORA_Ini = Right("00" & Left(vlDados.FieldByName("hrEtapaLances").AsString, Len6(vlDados.FieldByName("hrEtapaLances").AsString) - 2), 2)
                    vlDados.FieldByName("tdtinicialdisputa").AsString = Format6(vlDados.FieldByName("tdtinicialdisputa").AsDate, "yyyy-mm-dd", 0, 0) & "T" & vlHORA_Ini & ":" & vlMin_Ini & ":00-02:00"
                End If

                ' The three raw hour columns are removed from the container before the record is
                ' built. Their values now live only inside the combined timestamp fields.
                vlDados.DeleteField("hrInicioRecebimentoManha")
                vlDados.DeleteField("hrTerminoRecebimento")
                vlDados.DeleteField("hrEtapaLances")


                'Gerar XML
                vlXML = montaXMLRegistro(vlDados, vlNomeDTO)

            End If


            'Lotes
            If vlDados.FieldByName("nidtipoapuracao").AsInteger = 2 Then 'POR LOTE
                vlXML = geraXMLLotesPregao(parNrProcesso, parAnoProcesso, parcdTipoProcesso, vlXML)
            End If

            'Items
            vlXML = geraXMLItensPregao(parNrProcesso, parAnoProcesso, parcdTipoProcesso, vlXML, vlDados)

            ' If lot merging failed and produced no XML, nothing is stored for this row.
            If vlXML <> "" Then
                subGravarXMLPregao(vlXML, parIdPregaoEletronico, parSEQUENCIA, "PregaoEletronico") 'Categoria Pregao Eletronico
            End If

            vlDados.MoveNext()
        End While

        geraXMLPregaoEletronico = vlXML

        vlDados = Nothing

    End Function

    ''' <summary>
    ''' Parses the pregão XML with MSXML and adds one lstpregaoeletronicolotedto element under the
    ''' root, holding a pregaoeletronicolotedto child for each lot of the process. It returns the
    ''' reserialized document. On a parse error it shows a message and assigns no result.
    ''' </summary>
    Private Function geraXMLLotesPregao(parNrProcesso As Integer, parAnoProcesso As Short, parcdTipoProcesso As Short, parXMLPregao As String) As String

        Dim vlSQL As String = ""

        Dim vlDadosLote As clsContainer

        Dim vlDOMDocument As New MSXML2.DOMDocument
        With vlDOMDocument
            ' Loading is synchronous, so parseError is final when it is checked just below.
            ' External entities are not resolved.
            .resolveExternals = False
            .validateOnParse = True
            .async = False
        End With

        vlDOMDocument.loadXML(parXMLPregao)

        If vlDOMDocument.parseError.reason <> "" Then
            supSMsgBox("O XML do pregão está inválido." & vbNewLine & vlDOMDocument.parseError.reason, 64)
        Else


            Dim vlDOMNodePregaoEletronico As MSXML2.IXMLDOMElement
            Dim vlDOMNodeLote As MSXML2.IXMLDOMNode
            Dim vlDOMNodeTemporario As MSXML2.IXMLDOMNode

            vlDadosLote = New clsContainer

            vlSQL = ""
            ' Lots are grouped from the item table. A null lot becomes code 0. ROW_NUMBER numbers
            ' the groups 1..n in lot order, so the sequence does not depend on gaps in the lot
            ' codes.
            vlSQL &= " SELECT COALESCE(L.lote,0) as scdlotelegado "
            vlSQL &= "       ,ROW_NUMBER() OVER(ORDER BY L.lote) as ncdlotesequencial "
            vlSQL &= "        ,L.nmLote as sdslote  "
            ' The reference value multiplies the summed item values by the summed quantities of
            ' the lot. For items (10, qty 1) and (20, qty 3), this gives (10+20)×(1+3) = 120.
            vlSQL &= "       ,(SELECT SUM(L2.vlCotacaoItem) * SUM(L2.qtItemObjeto)  "
            vlSQL &= "          FROM ITEMOBJETO L2  "
            vlSQL &= "        WHERE L2.dtAnoProcesso = L.dtAnoProcesso "
            vlSQL &= "          AND L2.cdtipoprocesso = L.cdtipoprocesso "
            vlSQL &= "          AND L2.nrProcesso = L.nrProcesso "
            vlSQL &= "          AND L2.lote = L.lote) as dvlreferencia "
            vlSQL &= "       ,1 as nstlote "
            vlSQL &= "   FROM ITEMOBJETO L  "
            vlSQL &= "  WHERE L.dtAnoProcesso = " & parAnoProcesso
            vlSQL &= "    AND L.nrProcesso = " & parNrProcesso
            vlSQL &= "    AND L.cdTipoProcesso = " & parcdTipoProcesso

            ' The grouping also includes nmLote, so a lot code stored with two different names
            ' yields two lot rows with separate sequence numbers.
            vlSQL &= "  GROUP BY L.lote, L.nmLote, L.dtAnoProcesso,  L.cdtipoprocesso , L.nrProcesso "

            vlSQL &= "  ORDER BY L.lote "


            vlDadosLote.DeleteAll()   '   ApagaCamposMemoria
            vlDadosLote.LoadFieldsFromSQL(vlSQL, Nothing, 0)
            vlDadosLote.LoadFromSQL(vlSQL, Nothing, 0, False)

            vlDOMNodePregaoEletronico = vlDOMDocument.documentElement
            ' A single wrapper element is created from the same document and appended once. The
            ' loop then puts every lot node inside it, so an empty lot query still leaves an empty
            ' wrapper.
            vlDOMNodeTemporario = vlDOMNodePregaoEletronico.ownerDocument.createElement("lstpregaoeletronicolotedto")
            vlDOMNodePregaoEletronico.appendChild(vlDOMNodeTemporario)


            vlDadosLote.MoveFirst()

            While Not vlDadosLote.EOF()
                vlDOMNodeLote = montaXMLChild(vlDadosLote, "pregaoeletronicolotedto")
                vlDOMNodeTemporario.appendChild(vlDOMNodeLote)
                vlDadosLote.MoveNext()
            End While


            ' The serialized document includes the original record plus the new lot list, and the
            ' caller uses it in place of its previous XML.
            geraXMLLotesPregao = vlDOMDocument.xml

            vlDadosLote = Nothing

            vlDOMDocument = Nothing
            vlDOMNodeLote = Nothing

        End If


    End Function


End Class
