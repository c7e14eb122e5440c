' Supplies the lookup-and-validate handlers behind the filter fields of clsFiltro. Each public
' handler takes a flag that is True for the F4 search dialog and False for Tab validation of a
' typed code. On success it fills the ByRef code and description and returns whether the field is
' accepted. Many members are one-line wrappers that fix the nature type, origin system or mask
' level before calling shared global routines, and several read MesReferencia or UnidadeGestora,
' so those must be set first. The expense handler builds a multi-line description through
' funMontaInformacoesDespesa, which queries the movement connection and glbDataBasePAODBC.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBHelper
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.DBTypes
Imports VBLibrary


Imports SUControls
Imports System.Windows.Forms

Partial Public Class clsFiltro


    ''ESPECIFICAÇÕES ESPECIAIS SOBRE FUNÇÕES BÁSICAS

    Public Function funConsultaTipoContribuicaoPrevidenciaria(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objTipoContribuicao As New SULibrary.clsContainer
        Dim vlCodigo As Integer

        ' On the F4 path the function still reaches the True result when the user leaves the
        ' search without confirming. Code and description are only overwritten after a confirmed
        ' pick, using the record fetched for the chosen number.
        If parConsulta Then             'INVOCADOR = TECLA F4

            'SE O USUÁRIO CONFIRMAR A CONSULTA
            If funConsultaContribuicaoPrevidenciaria(vlCodigo, 0) Then

                objTipoContribuicao = fugRetornaTipoContribuicaoPrevidenciaria(vlCodigo, False)

                parDescricao = objTipoContribuicao("Descricao").AsString
                parCodigo = CStr(vlCodigo)

            End If

        Else  'INVOCADOR = TECLA TAB

            'LOCALIZA REGISTRO
            objTipoContribuicao = fugRetornaTipoContribuicaoPrevidenciaria(CInt(parCodigo), False)

            'SE NÃO ENCONTRAR
            If objTipoContribuicao.EOF Then Exit Function

            'REFERÊNCIAS
            parDescricao = objTipoContribuicao("Descricao").AsString

        End If

        ' Reached by any F4 search and by a Tab lookup that found a record. Only a Tab code with
        ' no record returns False, and it does so without a message.
        funConsultaTipoContribuicaoPrevidenciaria = True

        objTipoContribuicao = Nothing

    End Function

    ''' <summary>
    ''' Validates a typed percentage. Val reads the leading number, so "150" fails the 0 to 100
    ''' check and shows a message, while "12.5" and non-numeric text, read as 0, pass. The F4 path
    ''' has no dialog and is accepted as is. The parameters are ByVal, so nothing is written back.
    ''' </summary>
    Public Function funConsultaPercentualContribuicaoPrevidenciaria(parConsulta As Boolean, parCodigo As String, parDescricao As String) As Boolean

        Dim objTipoContribuicao As New SULibrary.clsContainer
        If Not parConsulta AndAlso (Val(parCodigo) < 0 Or Val(parCodigo) > 100) Then

            supSMsgBox("Percentual de Contribuição Inválido.", vbInformation)
        Else
            funConsultaPercentualContribuicaoPrevidenciaria = True
        End If


    End Function

    ''' <summary>
    ''' The SIOPS and SIGFIS relation queries pass True as the final flag, and the SIOPE ones pass
    ''' False. Otherwise these wrappers differ only in nature type and origin.
    ''' </summary>
    Private Function funSQLObterConsulta_NaturezaReceitaSIOPS_Relacionadas(parNatureza As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_Natureza_Relacionadas(enuTipoNatureza.Receita, enuOrigemNatureza.Siops, parNatureza, parMesReferencia, True)
    End Function

    Private Function funSQLObterConsulta_NaturezaDespesaSIOPS_Relacionadas(parNatureza As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_Natureza_Relacionadas(enuTipoNatureza.Despesa, enuOrigemNatureza.Siops, parNatureza, parMesReferencia, True)
    End Function

    ''' <summary>
    ''' CInt narrows the nature ID returned by the global lookup to Integer and throws if the value
    ''' lies outside the Integer range.
    ''' </summary>
    Private Function funObterNaturezaDespesaExterna_ID(parOrigemNatureza As enuOrigemNatureza, parNatureza As String, parMesReferencia As Short) As Integer
        Return CInt(fugObterNaturezaDespesa_ID(parOrigemNatureza, parNatureza, parMesReferencia))
    End Function

    Private Function funObterNaturezaReceitaExterna_ID(parOrigemNatureza As enuOrigemNatureza, parNatureza As String, parMesReferencia As Short) As Integer
        Return CInt(fugObterNaturezaReceita_ID(parOrigemNatureza, parNatureza, parMesReferencia))
    End Function

    Private Function funSQLObterConsulta_NaturezaDespesaSIOPE_Relacionadas(parNaturezaID As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_Natureza_Relacionadas(enuTipoNatureza.Despesa, enuOrigemNatureza.Siope, parNaturezaID, parMesReferencia, False)
    End Function

    Private Function funSQLObterConsulta_NaturezaReceitaSIOPE_Relacionadas(parNatureza As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_Natureza_Relacionadas(enuTipoNatureza.Receita, enuOrigemNatureza.Siope, parNatureza, parMesReferencia, False)
    End Function

    Private Function funSQLObterConsulta_NaturezaDespesaSIGFIS_Relacionadas(parNaturezaID As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_Natureza_Relacionadas(enuTipoNatureza.Despesa, enuOrigemNatureza.Sigfis, parNaturezaID, parMesReferencia, True)
    End Function

    Private Function funSQLObterConsulta_NaturezaReceitaSIGFIS_Relacionadas(parNatureza As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_Natureza_Relacionadas(enuTipoNatureza.Receita, enuOrigemNatureza.Sigfis, parNatureza, parMesReferencia, True)
    End Function

    ''' <summary>
    ''' Each mask wrapper asks for level 12. The SICONFI nature masks further below pass 2 from the
    ''' revenue wrapper and 1 from the expense wrapper.
    ''' </summary>
    Private Function funObterMascara_NaturezaDespesaSIOPE() As String
        Return fugObterMascara_Natureza(enuTipoNatureza.Despesa, 12, enuOrigemNatureza.Siope)
    End Function

    Private Function funObterMascara_NaturezaReceitaSIOPE() As String
        Return fugObterMascara_Natureza(enuTipoNatureza.Receita, 12, enuOrigemNatureza.Siope)
    End Function

    Private Function funObterMascara_NaturezaDespesaSIGFIS() As String
        Return fugObterMascara_Natureza(enuTipoNatureza.Despesa, 12, enuOrigemNatureza.Sigfis)
    End Function

    Private Function funObterMascara_NaturezaReceitaSIGFIS() As String
        Return fugObterMascara_Natureza(enuTipoNatureza.Receita, 12, enuOrigemNatureza.Sigfis)
    End Function

    Private Function funObterMascara_FonteDestinacaoSIGFIS() As String
        Return fugObteMascaraFonteDestinacaoSIGFIS(12)
    End Function

    Private Function funObterMascara_FonteDestinacaoSICONFI() As String
        Return fugObteMascaraFonteDestinacaoSICONFI(12)
    End Function

    Private Function funObterMascara_NaturezaReceitaSICONFI() As String
        Return fugObteMascaraNaturezasSICONFI(2, 12)
    End Function

    Private Function funObterMascara_NaturezaDespesaSICONFI() As String
        Return fugObteMascaraNaturezasSICONFI(1, 12)
    End Function

    ''' <summary>
    ''' Each external-nature filter entry point binds an origin and a type, forwards the current
    ''' MesReferencia with the ByRef code, description and optional ID to
    ''' fugConsultaNaturezaExterna, and returns its result unchanged.
    ''' </summary>
    Public Function fugConsultaNaturezaDespesaSIOPE_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parIdNatureza As Integer = 0) As Boolean

        Return fugConsultaNaturezaExterna(enuOrigemNatureza.Siope, parConsulta, enuTipoNatureza.Despesa, MesReferencia, parCodigo, parDescricao, parIdNatureza)
    End Function

    Public Function fugConsultaNaturezaReceitaSIOPE_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parIdNatureza As Integer = 0) As Boolean
        Return fugConsultaNaturezaExterna(enuOrigemNatureza.Siope, parConsulta, enuTipoNatureza.Receita, MesReferencia, parCodigo, parDescricao, parIdNatureza)
    End Function

    Public Function fugConsultaNaturezaDespesaSIGFIS_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parIdNatureza As Integer = 0) As Boolean
        Return fugConsultaNaturezaExterna(enuOrigemNatureza.Sigfis, parConsulta, enuTipoNatureza.Despesa, MesReferencia, parCodigo, parDescricao, parIdNatureza)
    End Function

    Public Function fugConsultaNaturezaReceitaSIGFIS_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parIdNatureza As Integer = 0) As Boolean
        Return fugConsultaNaturezaExterna(enuOrigemNatureza.Sigfis, parConsulta, enuTipoNatureza.Receita, MesReferencia, parCodigo, parDescricao, parIdNatureza)
    End Function

    ''' <summary>
    ''' Runs the SIGFIS source lookup at both levels. Its error text is shown as a warning only when
    ''' the lookup fails and the text is not blank after trimming, so a failure with an empty
    ''' message produces no box.
    ''' </summary>
    Public Function funConsultaFonteDestinacaoSIGFIS_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim vlMsgErro As String = ""
        Dim vlRetorno As Boolean = funConsultaFonteDestinacaoSIGFIS(parConsulta, MesReferencia, parCodigo, parDescricao, enuNivelFonte.enuNivelNatureza_Ambas, vlMsgErro)
        If Not vlRetorno AndAlso VB.Trim(vlMsgErro) <> "" Then

            supSMsgBox(vlMsgErro, vbExclamation)
        End If

        Return vlRetorno
    End Function

    Public Function funConsultaNaturezaReceitaSICONFI_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parIdNatureza As Integer = 0) As Boolean
        Return fugConsultaNaturezaExterna(enuOrigemNatureza.Siconfi, parConsulta, enuTipoNatureza.Receita, MesReferencia, parCodigo, parDescricao, parIdNatureza)
    End Function

    Public Function funConsultaNaturezaDespesaSICONFI_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional ByRef parIdNatureza As Integer = 0) As Boolean
        Return fugConsultaNaturezaExterna(enuOrigemNatureza.Siconfi, parConsulta, enuTipoNatureza.Despesa, MesReferencia, parCodigo, parDescricao, parIdNatureza)
    End Function

    ''' <summary>
    ''' Same pattern as the SIGFIS source filter, run against the SICONFI source lookup with the
    ''' same level and error handling.
    ''' </summary>
    Public Function funConsultaFonteDestinacaoSICONFI_Filtro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim vlMsgErro As String = ""
        Dim vlRetorno As Boolean = funConsultaFonteDestinacaoSICONFI(parConsulta, MesReferencia, parCodigo, parDescricao, enuNivelFonte.enuNivelNatureza_Ambas, vlMsgErro)
        If Not vlRetorno AndAlso VB.Trim(vlMsgErro) <> "" Then

            supSMsgBox(vlMsgErro, vbExclamation)
        End If

        Return vlRetorno
    End Function

    ''' <summary>
    ''' Passes the IN-list of source codes and the month straight through to the global query
    ''' builder.
    ''' </summary>
    Private Function funSQLObterConsulta_FonteDestinacaoSICONFI_Relacionadas(parFiltroIN_CodigosFonte As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_FonteDestinacaoSICONFI_Relacionadas(parFiltroIN_CodigosFonte, parMesReferencia)
    End Function

    Private Function funSQLObterConsulta_FonteDestinacao_Relacionadas(parFiltroIN_CodigosFonte As String, parMesReferencia As Short) As String
        Return fugSQLObterConsulta_FonteDestinacaoSIGFIS_Relacionada(parFiltroIN_CodigosFonte, parMesReferencia)
    End Function

    Public Function funSQLObterConsulta_NaturezasSICONFI_Relacionadas(parTipoNatureza As enuTipoNatureza, parFiltroIN_Naturezas As String,
                                                                      parMesReferencia As Short) As String
        Return fugSQLObterConsulta_NaturezasSICONFI_Relacionadas(parTipoNatureza, parFiltroIN_Naturezas, parMesReferencia)
    End Function

    ''' <summary>
    ''' Resolves a SIOPS expense nature, passing 2 as the type selector to both the search and the
    ''' description lookup. The revenue variant passes 1 in both places.
    ''' </summary>
    Public Function fugConsultaNaturezaDespesaSIOPS(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim vlCodigoUsuario As String = ""
        Dim objNatureza As New SULibrary.clsContainer

        ' Months outside 1 to 12 are replaced by 12, so both 0 and 13 become 12 before the F4
        ' description lookup reads MesReferencia.
        If MesReferencia <= 0 Or MesReferencia >= 13 Then

            MesReferencia = 12
        End If

        Dim vlCodigoREAL As Short


        'CONSULTA
        If parConsulta Then

            'SE O USUÁRIO DESISTIR DA CONSULTA
            If Not fugConsultaNaturezaRelacionaSIOPS(2, glfMesReferencia, vlCodigoUsuario, True) Then Exit Function

            'ENCONTRA
            objNatureza = fugRetornaDescricaoNaturezaSIOPS(2, MesReferencia, vlCodigoUsuario)

            'NATUREZAS DO SIOPS SÃO ARMAZENADAS MASCARADAS
            parCodigo = supTiraMascara(vlCodigoUsuario, vlCodigoREAL)
            ' The description comes from the record found with the masked code the search
            ' returned, while parCodigo receives that code with its mask removed.
            parDescricao = objNatureza("dsNatureza").AsString


            'VALIDA
            fugConsultaNaturezaDespesaSIOPS = True

            'TECLA TAB - VALIDA
        Else

            'ENCONTRA
            objNatureza = fugRetornaDescricaoNaturezaSIOPS(2, glfMesReferencia, parCodigo)

            'SE NÃO ENCONTRA
            If objNatureza.EOF Then

                ' On Tab the typed code is looked up as entered. A miss shows this warning and
                ' leaves the result False with the description untouched.
                supSMsgBox("Natureza não cadastrada.", vbExclamation)

            Else

                parDescricao = objNatureza("dsNatureza").AsString

                fugConsultaNaturezaDespesaSIOPS = True

            End If


        End If


        objNatureza = Nothing

    End Function

    ''' <summary>
    ''' Revenue counterpart of the SIOPS expense lookup, identical except for type selector 1 in the
    ''' search and description calls.
    ''' </summary>
    Public Function fugConsultaNaturezaReceitaSIOPS(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim vlCodigoUsuario As String = ""
        Dim objNatureza As New SULibrary.clsContainer
        If MesReferencia <= 0 Or MesReferencia >= 13 Then

            MesReferencia = 12
        End If

        Dim vlCodigoREAL As Short

        'CONSULTA
        If parConsulta Then

            'SE O USUÁRIO DESISTIR DA CONSULTA
            If Not fugConsultaNaturezaRelacionaSIOPS(1, glfMesReferencia, vlCodigoUsuario, True) Then Exit Function

            'ENCONTRA
            objNatureza = fugRetornaDescricaoNaturezaSIOPS(1, MesReferencia, vlCodigoUsuario)

            'NATUREZAS DO SIOPS SÃO ARMAZENADAS MASCARADAS
            parCodigo = supTiraMascara(vlCodigoUsuario, vlCodigoREAL)
            parDescricao = objNatureza("dsNatureza").AsString

            'VALIDA
            fugConsultaNaturezaReceitaSIOPS = True

            'TECLA TAB - VALIDA
        Else

            'ENCONTRA
            objNatureza = fugRetornaDescricaoNaturezaSIOPS(1, glfMesReferencia, parCodigo)

            'SE NÃO ENCONTRA
            If objNatureza.EOF Then

                supSMsgBox("Natureza não cadastrada.", vbExclamation)

            Else

                parDescricao = objNatureza("dsNatureza").AsString

                fugConsultaNaturezaReceitaSIOPS = True
            End If
        End If


        objNatureza = Nothing
    End Function

    ''' <summary>
    ''' Builds the multi-line text shown as an expense's description. It reads one row from
    ''' DATAVIEW_DESPESA_DESPESASECUNDARIA, then adds one labelled line per budget classification,
    ''' each code formatted and its name fetched through a separate global lookup.
    ''' </summary>
    Private Function funMontaInformacoesDespesa(parCdUnidadeGestora As Short, parCdDespesa As Integer) As String

        Dim vlSQL As String = "SELECT cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubPrograma, cdDespesa, cdProjetoAtividade, cdSubprojetoSubatividade, "
        Dim vlRetorno As String = ""
        Dim vlFonte As String = ""

        Dim rclCodigoAplicacao As VBLibrary.DAORecordset
        Dim rclDepartamento As VBLibrary.DAORecordset

        Dim objParametrosPL As clsParametrosPL
        Dim objDespesa As New SULibrary.clsContainer

        vlSQL &= " cdNaturezaDespesa, idNaturezaDespesa, cdFonteRecurso, cdAplicacao, DATAVIEW_DESPESA_DESPESASECUNDARIA. cdUnidadeGestora, cdDespesaPrincipal,"
        vlSQL &= " cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, dsNaturezaDespesa, ID_COMPLEMENTO_FONTE "
        vlSQL &= "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA"
        ' The unit code doubles as a switch. 9999 applies no unit filter, 9998 joins
        ' UnidadeGestora and keeps units whose institution type is 1, 2 or 7, and any other value
        ' filters on that exact unit.
        If parCdUnidadeGestora = 9998 Then
            vlSQL &= " INNER JOIN UnidadeGestora   "
            vlSQL &= "         ON UnidadeGestora.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
        End If
        ' WHERE 1 = 1 lets each optional condition below start with AND.
        vlSQL &= " WHERE 1 = 1"


        If parCdUnidadeGestora <> 9999 Then
            If parCdUnidadeGestora = 9998 Then
                vlSQL &= " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
            Else
                vlSQL &= " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora = " & parCdUnidadeGestora
            End If
        End If

        vlSQL &= "   AND cdDespesa = " & parCdDespesa

        ' If this query fails, the function ends without assigning its result, so callers receive
        ' Nothing. A query that finds no row returns an empty string.
        If supConsultaSQL(vlSQL, 0, glbDatabaseMvtoODBC, rclCodigoAplicacao) Then

            If Not rclCodigoAplicacao.EOF Then

                vlRetorno = "Natureza: " & rclCodigoAplicacao("cdNaturezaDespesa").Value & " - " & rclCodigoAplicacao("dsNaturezaDespesa").Value

                ' A positive cdDespesaPrincipal marks a secondary expense. Its principal number is
                ' shown on the nature line and described again at the end.
                If rclCodigoAplicacao("cdDespesaPrincipal").Value > 0 Then

                    vlRetorno &= " - (Principal: " & rclCodigoAplicacao("cdDespesaPrincipal").Value & ")"

                End If

                vlRetorno &= vbCrLf

                vlRetorno &= vbCrLf & "Órgão: " & Format6(rclCodigoAplicacao("cdOrgao").Value, "00", 0, 0) & " - " & funBuscaOrgaoUnidade(rclCodigoAplicacao("cdOrgao").Value, 0, rclCodigoAplicacao("cdUnidadeGestora").Value, False)
                vlRetorno &= vbCrLf & "Unidade: " & Format6(rclCodigoAplicacao("cdUnidade").Value, "00", 0, 0) & " - " & funBuscaOrgaoUnidadeDepartamento(rclCodigoAplicacao("cdOrgao").Value, rclCodigoAplicacao("cdUnidade").Value, rclCodigoAplicacao("cdDepartamento").Value, rclCodigoAplicacao("cdUnidadeGestora").Value, False)

                ' The department line appears only when departments are in use, with its label
                ' read from ParametrosOrcamento. A failure of that query also exits without a
                ' result, discarding the text already built.
                If glbUsaDepartamento Then

                    vlSQL = "SELECT dsDepartamento FROM ParametrosOrcamento"

                    If Not supConsultaSQL(vlSQL, 0, glbDatabaseMvtoODBC, rclDepartamento) Then Exit Function

                    If Not rclDepartamento.EOF Then

                        vlRetorno &= vbCrLf & Trim(rclDepartamento("dsDepartamento").Value) & ": "
                        ' Pads the department code to the configured mask size: 2 gives "00", 3
                        ' gives "000" and anything else "0000". For example, department 5 with
                        ' size 3 prints as 005.
                        vlRetorno &= Format6(rclCodigoAplicacao("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0) & " - " & funBuscaDepartamento(rclCodigoAplicacao("cdOrgao").Value, rclCodigoAplicacao("cdUnidade").Value, rclCodigoAplicacao("cdDepartamento").Value, rclCodigoAplicacao("cdUnidadeGestora").Value, False)

                    End If

                    rclDepartamento.Close()

                End If

                vlRetorno &= vbCrLf & "Função: " & Format6(rclCodigoAplicacao("cdFuncao").Value, "00", 0, 0) & " - " & funBuscaFuncao(rclCodigoAplicacao("cdFuncao").Value, False)

                vlRetorno &= vbCrLf & "Subfunção: " & Format6(rclCodigoAplicacao("cdPrograma").Value, "00", 0, 0) & " - " & funBuscaPrograma(rclCodigoAplicacao("cdPrograma").Value, False, False)

                vlRetorno &= vbCrLf & "Programa: " & Format6(rclCodigoAplicacao("cdSubprograma").Value, "0000", 0, 0) & " - " & funBuscaSubPrograma(rclCodigoAplicacao("cdSubprograma").Value, False, 0)

                vlRetorno &= vbCrLf & "Ação: " & rclCodigoAplicacao("cdDestino").Value & "." & Format6(rclCodigoAplicacao("cdProjetoAtividade").Value, "000", 0, 0) & " - " & funBuscaProjetoAtiv(rclCodigoAplicacao("cdDestino").Value, rclCodigoAplicacao("cdProjetoAtividade").Value, rclCodigoAplicacao("cdSubprojetoSubatividade").Value, False)

                ' The source line is added only when the lookup returns a non-blank name. vlFonte
                ' is then cleared so it can carry the application-code text.
                vlFonte = funBuscaFonteRecurso(rclCodigoAplicacao("cdFonteRecurso").Value, False, False, 0, "")

                If Trim(vlFonte) <> "" Then

                    vlRetorno &= vbCrLf & "Fonte de Recursos: " & rclCodigoAplicacao("cdFonteRecurso").Value & " - " & vlFonte

                End If

                vlFonte = ""

                ' The application code is read through glbDataBasePAODBC, not the movement
                ' connection. If no row matches, the labelled line is still added but with empty
                ' text.
                If rclCodigoAplicacao("cdAplicacao").Value > 0 Then

                    vlSQL = "SELECT nmAplicacao FROM PPACodigoAplicacao WHERE idCodigoAplicacao = " & rclCodigoAplicacao("cdAplicacao").Value

                    If Not supConsultaSQL(vlSQL, 0, glbDataBasePAODBC, rclDepartamento) Then Exit Function

                    If Not rclDepartamento.EOF Then

                        vlFonte = funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(rclCodigoAplicacao("cdAplicacao").Value))

                        vlFonte &= " - " & rclDepartamento("nmAplicacao").Value

                    End If

                    objParametrosPL = New clsParametrosPL

                    objParametrosPL.CarregaVigencia("01/01/" & glbExercicio)

                    ' The application line is written only when indexer 2 of the parameters loaded
                    ' for 1 January of glbExercicio is True. UtilizaCodigoAplicacao then chooses
                    ' between the two labels.
                    If objParametrosPL(2) = True Then

                        If objParametrosPL.UtilizaCodigoAplicacao = True Then

                            vlRetorno &= vbCrLf & "Código de Aplicação: " & vlFonte

                        Else
                            vlRetorno &= vbCrLf & "Detalhamento da Fonte: " & vlFonte

                        End If

                    End If

                End If

                ' The transfer-type line needs two conditions: the service must report the feature
                ' for the current state and exercise, and a model must exist for the row's
                ' ID_COMPLEMENTO_FONTE. Its code is padded to four digits, so 12 shows as 0012.
                Dim servico = New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)

                If servico.UtilizaTipoTransferenciaDespesa(GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura, GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio) Then
                    Dim modelo = servico.Obter(rclCodigoAplicacao("ID_COMPLEMENTO_FONTE").Value, glbDataBasePAODBC)

                    If modelo IsNot Nothing Then
                        vlRetorno &= vbCrLf & $"Tipo de Transferência: {modelo.cdComplemento.ToString("0000")} - {modelo.Descricao}"
                    End If
                End If

                If rclCodigoAplicacao("cdDespesaPrincipal").Value > 0 Then

                    vlRetorno &= vbCrLf & vbCrLf & "Despesa Principal: " & rclCodigoAplicacao("cdDespesaPrincipal").Value

                    ' The principal's description is fetched with the same unit code this function
                    ' received, including the 9998 and 9999 switch values.
                    objDespesa = fugRetornaDespesa(rclCodigoAplicacao("cdDespesaPrincipal").Value, 0, parCdUnidadeGestora, True)

                    vlRetorno &= " - " & objDespesa("dsNaturezaDespesa").AsString

                    objDespesa = Nothing

                End If

            End If

            funMontaInformacoesDespesa = vlRetorno

        End If

    End Function

    ''' <summary>
    ''' Principal-expense variant of the filter: it tags the search "Despesa Principal" and applies
    ''' ClausulaWhereDespesa as the extra condition.
    ''' </summary>
    Public Function fugConsultaDespesaPrincipalFiltro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Return fugConsultaDespesaFiltro(parConsulta, parCodigo, parDescricao, "Despesa Principal", ClausulaWhereDespesa)

    End Function

    ''' <summary>
    ''' On F4, fugConsultaDespesa receives vlCodigo, and whatever number it holds afterwards is
    ''' validated exactly like a typed one. Val turns blank or non-numeric text into 0, and any code
    ''' of 0 or less returns False with no message. The last argument to fugRetornaDespesa is True
    ''' only for the default tag "Todas".
    ''' </summary>
    Public Function fugConsultaDespesaFiltro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String, Optional parTag As String = "Todas", Optional parClausulaWhere As String = "") As Boolean

        Dim vlCodigo As Integer = Val(parCodigo)
        Dim objDespesa As New SULibrary.clsContainer

        If parConsulta Then             'INVOCADOR = TECLA F4

            'SE O USUÁRIO CONFIRMAR A CONSULTA
            fugConsultaDespesa(vlCodigo, parTag, UnidadeGestora, parClausulaWhere)

        End If

        If vlCodigo > 0 Then

            objDespesa = fugRetornaDespesa(vlCodigo, 0, UnidadeGestora, parTag = "Todas")

            ' A missing expense shows a warning and leaves parCodigo and parDescricao unchanged.
            If objDespesa.EOF Then

                supSMsgBox("Despesa não cadastrada.", vbExclamation)

            Else

                ' The description is built with 9999, so it ignores unit filtering even though the
                ' existence check above used UnidadeGestora.
                parCodigo = vlCodigo
                parDescricao = funMontaInformacoesDespesa(9999, vlCodigo)

                fugConsultaDespesaFiltro = True

            End If

        End If

    End Function


    ''' <summary>
    ''' On F4, parCodigo is replaced by the group chosen through fugConsultaTipoGrupo(3), and the
    ''' value is then validated like a typed one. On success the code is rewritten from the record
    ''' so it matches the stored form.
    ''' </summary>
    Public Function fugConsultaGrupoAssuntoPlanoContasFiltro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objGrupoAssuntoPlano As New SULibrary.clsContainer

        If parConsulta Then             'INVOCADOR = TECLA F4

            'SE O USUÁRIO CONFIRMAR A CONSULTA
            parCodigo = fugConsultaTipoGrupo(3)

        End If

        If parCodigo > 0 Then   'INVOCADOR = TECLA TAB

            'LOCALIZA Grupo
            objGrupoAssuntoPlano = fugRetornaTipoGrupoAssunto(3, parCodigo)

            'SE NÃO ENCONTRAR
            If objGrupoAssuntoPlano.EOF Then

                supSMsgBox("Grupo de Assunto não cadastrado.", vbExclamation)

            Else

                'REFERÊNCIAS
                parCodigo = objGrupoAssuntoPlano("cdGrupoAssunto").AsInteger
                parDescricao = objGrupoAssuntoPlano("dsGrupoAssunto").AsString

                fugConsultaGrupoAssuntoPlanoContasFiltro = True

            End If

        End If

        objGrupoAssuntoPlano = Nothing

    End Function

    ''' <summary>
    ''' Same F4-then-validate flow as the group filter, but the code is parsed by Val, so blank text
    ''' gives 0 and is rejected silently. On success parCodigo takes the record's Valor field.
    ''' </summary>
    Public Function fugConsultaTipoAtributoMovimentoFiltro(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objTipoAtributo As New SULibrary.clsContainer
        Dim vlCodigo As Integer = Val(parCodigo)

        If parConsulta Then             'INVOCADOR = TECLA F4

            'SE O USUÁRIO CONFIRMAR A CONSULTA
            fugConsultaTipoAtributoMovimento(vlCodigo)

        End If

        If vlCodigo > 0 Then   'INVOCADOR = TECLA TAB

            'LOCALIZA REGISTRO
            objTipoAtributo = fugRetornaTipoAtributoMovimento(vlCodigo, False)

            ' A missing attribute shows a warning and leaves the result False without touching the
            ' ByRef parameters.
            If objTipoAtributo.EOF Then

                supSMsgBox("Atributo não cadastrado.", vbExclamation)

            Else

                'REFERÊNCIAS
                parCodigo = objTipoAtributo("Valor").AsInteger
                parDescricao = objTipoAtributo("Descricao").AsString

                fugConsultaTipoAtributoMovimentoFiltro = True

            End If

        End If

        objTipoAtributo = Nothing

    End Function

End Class
