' Looks up budget classification codes for a filter screen: government actions, programs or
' subfunctions, and managing units. It also trims zeroed levels from formatted codes and renames
' filter fields. Each lookup builds its SQL in shared globals such as glbSQL and then takes one of
' two paths, chosen by parConsulta. The browse path fills the glb* dialog settings, opens
' supConsultaTabela2 or funConsultaTabela, and reads the chosen row with supRetiraRetorno. The
' direct path opens a recordset and reads glbSnapShot. The result comes back through the ByRef
' code and description, and the return value is True when a row was found or picked.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class clsFiltro
    Implements IDisposable

#Region "Variaveis privadas"
#End Region

#Region "Metodos privados"

    ''' <summary>
    ''' Resolves a government action into parCodigo and parDescricao. A single digit is a group
    ''' choice rather than a real action: "0" is special operations, an odd digit is projects and an
    ''' even digit is activities. For example, "7" becomes "1" and "4" becomes "2". A single digit
    ''' returns True even if no dialog row is later picked.
    ''' </summary>
    Function funConsultaProjetoAtividade_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String,
                                         ByRef parDescricao As String) As Boolean

        Dim wRes As String = ""

        funConsultaProjetoAtividade_LOA = False

        ' InStr against the digit string limits the group mapping to one decimal digit, so CInt
        ' below cannot fail here.
        If VB6Methods.Len6(parCodigo) = 1 AndAlso InStr(1, "0123456789", parCodigo) <> 0 Then

            'Quando é "0" pode ser uma Operação Especial ou Reserva/Res.
            If parCodigo = "0" Then
                parCodigo = "0"
                parDescricao = "Todas as Operações Especiais"


            ElseIf CInt(parCodigo) Mod 2 = 1 Then
                parCodigo = "1"
                parDescricao = "Todos os Projetos"

            ElseIf CInt(parCodigo) Mod 2 = 0 Then  'Tratamento para Atividade
                parCodigo = "2"
                parDescricao = "Todas as Atividades"

            End If

            ' True is set before any query runs, so a group code counts as found even when the
            ' direct query finds no rows.
            funConsultaProjetoAtividade_LOA = True
        End If

        ' The key nracao is the action with its dots removed, cut to 15 characters. Both the
        ' filter and the ORDER BY use it, not the masked display form.
        glbSQL = " select left(replace(acao , '.' ,''),15) nracao , left(acao,15) as acao  , dsProjetoAtividade "
        glbSQL = glbSQL & " from"
        glbSQL = glbSQL & "  ("
        ' When sub-projects are used, the mask takes a third segment. The group rows in the UNION
        ' below follow the same choice, so that their shape ('0.000.000' or '0.000') matches the
        ' real rows.
        If glfUtilizaSubProjetoSubAtividade Then
            glbSQL = glbSQL & "     SELECT " & Mid(glfObjetoConsulta.funGeraMascara(enuCamposDoFiltro.pActProjetoAtividade, " as acao ", "cdDestino", "cdProjetoAtividade", "cdSubprojetoSubatividade"), 2)
        Else
            glbSQL = glbSQL & "     SELECT " & Mid(glfObjetoConsulta.funGeraMascara(enuCamposDoFiltro.pActProjetoAtividade, " as acao ", "cdDestino", "cdProjetoAtividade"), 2)
        End If
        glbSQL = glbSQL & "        , dsProjetoAtividade "
        glbSQL = glbSQL & "        , cdDestino "
        glbSQL = glbSQL & "     FROM ProjetoAtividade "
        If glfUtilizaSubProjetoSubAtividade Then
            glbSQL = glbSQL & "     UNION ALL Select '0.000.000' , 'Todas as Operações Especiais' , '0'"
            glbSQL = glbSQL & "     UNION ALL Select '1.000.000' , 'Todos os Projetos' , '1' "
            glbSQL = glbSQL & "     UNION ALL Select '2.000.000' , 'Todas as Atividades' , '2' "
        Else
            glbSQL = glbSQL & "     UNION ALL Select '0.000' , 'Todas as Operações Especiais' , '0'"
            glbSQL = glbSQL & "     UNION ALL Select '1.000' , 'Todos os Projetos' , '1' "
            glbSQL = glbSQL & "     UNION ALL Select '2.000' , 'Todas as Atividades' , '2' "
        End If
        glbSQL = glbSQL & "  ) acao"

        If VB6Methods.Len6(parCodigo) = 1 Then
            ' This filter applies the same grouping as above to each row's cdDestino (0, odd,
            ' even) and compares it with the group digit. The union rows with cdDestino '0', '1'
            ' and '2' fall into their own groups, so the group rows themselves are returned too.
            glbSQL = glbSQL & " where case when cdDestino = 0 then 0 when cdDestino % 2 = 1 then 1 when cdDestino % 2 = 0 then 2 else 123 end  = '" & Replace(parCodigo, "'", "''") & "'"
        Else
            ' A multi-character code is matched with LIKE against the dotless key.
            ' funObterSQLValorAcao gets True only when the code is as long as glfMascaraAcao and
            ' no dialog is shown, which is the case of a fully typed action.
            wRes = parCodigo
            'PB-1037-Pesquisa de Ação incorreta
            If (VB6Methods.Len6(wRes) = VB6Methods.Len6(glfMascaraAcao) And Not parConsulta) Then
                wRes = funObterSQLValorAcao(wRes, True)
            Else
                wRes = funObterSQLValorAcao(wRes, False)
            End If
            'PB-1037-Pesquisa de Ação incorreta

            glbSQL = glbSQL & " where left(replace(acao , '.' ,''),15) like " & wRes
        End If

        glbSQL = glbSQL & " Order By nracao "


        ' Browse mode points the dialog at the movement database. Outside Windows it uses the ODBC
        ' connect string; on Windows it uses the database name and clears glbConnect.
        If parConsulta Then

            If glbPlataforma <> enuPlataforma.Windows Then
                glbConnect = glbDatabaseMvtoODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If


            glbTituloConsulta = "Ações de Governo"
            glbNomeTabela = "Acao"
            glbCampo = "Acao @dsProjetoAtividade "
            glbNomeColunas = "[Código] [Nome] "
            glbRetorno = "nrAcao dsProjetoAtividade"
            glbTamanhoColunas = "10 50"
            glbMensagemConsulta = ""

            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            ' glbRetorno lists the code first and then the description, so the two
            ' supRetiraRetorno calls must stay in this order. glbItemSelect is then cleared so a
            ' later lookup does not reuse this selection.
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaProjetoAtividade_LOA = True
            End If
        Else
            ' The query runs against the movement database, and the first row, if any, is read
            ' from glbSnapShot.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supDynaset, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot("nrAcao").Value
                    parDescricao = glbSnapShot("dsProjetoAtividade").Value
                    funConsultaProjetoAtividade_LOA = True
                Else
                    ' On a miss the code is normalized for the user to correct. A full-length code
                    ' only loses its dots. A shorter one also loses trailing zeros, so "1.200"
                    ' becomes "12".
                    parDescricao = ""
                    supSMsgBox("Ação não cadastrada!", vbExclamation)
                    If VB6Methods.Len6(parCodigo) = VB6Methods.Len6(glfMascaraAcao) Then
                        parCodigo = Replace(parCodigo, ".", "")
                    Else
                        parCodigo = Replace(RTrim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Resolves a program or subfunction code against the Programa table of the CP database,
    ''' filtered by the current glbPortaria42 value.
    ''' </summary>
    Function funConsultaSubFuncao(ByVal parConsulta As Boolean, ByRef parCodigo As String,
                                  ByRef parDescricao As String) As Boolean

        funConsultaSubFuncao = False

        glbSQL = "SELECT * FROM Programa "
        glbSQL = glbSQL & "WHERE idPortaria42 = " & CInt(glbPortaria42)

        ' In browse mode the typed code loses its dots and trailing zeros and becomes a prefix
        ' match, so "01.200" becomes LIKE '012%'. Otherwise the code must match exactly. Quotes
        ' are doubled in both cases.
        glbSQL = glbSQL & " and cdPrograma like '" &
        If(parConsulta, Replace(Replace(RTrim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'",
            Replace(parCodigo, "'", "''") & "'")

        glbSQL = glbSQL & " Order By cdPrograma"

        'Procedimento para tratamento no cód. da consulta
        If parConsulta Then

            If glbPlataforma <> enuPlataforma.Windows Then
                glbConnect = glbDataBaseCPODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If
            ' The same table is titled "Programa" when glbPortaria42 is 1 and "Subfunção"
            ' otherwise.
            If glbPortaria42 = 1 Then
                glbTituloConsulta = "Programa"
            Else
                glbTituloConsulta = "Subfunção"
            End If
            glbNomeTabela = "Programa"
            glbCampo = "@cdPrograma dsPrograma"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdPrograma dsPrograma"

            glbMensagemConsulta = "SubFunção não cadastrada!"
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaSubFuncao = True
            End If

        Else 'consulta sem o numero recuperada para pegar a descricao
            ' Direct lookup on the CP database. The stored code and description replace what was
            ' typed.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supDynaset, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot("cdPrograma").Value
                    parDescricao = glbSnapShot("dsPrograma").Value
                    funConsultaSubFuncao = True
                Else
                    parDescricao = ""
                    supSMsgBox("SubFunção não cadastrada!", vbInformation)
                    ' Trim strips zeros on both sides here, so "0.120" becomes "12".
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Works like funConsultaSubFuncao but selects the program code through the field mask, and the
    ''' dialog shows no not-found message.
    ''' </summary>
    Function funConsultaSubFuncao_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String,
                                     ByRef parDescricao As String) As Boolean

        funConsultaSubFuncao_LOA = False


        Dim wTabelaSQL As String


        ' glfExibirTodosRegistros switches the source to the ProgramaTodos table.
        wTabelaSQL = If(glfExibirTodosRegistros, "ProgramaTodos", "Programa")


        ' Mid from position 2 drops the first character returned by funGeraMascara before placing
        ' the expression after SELECT. The masked column keeps the cdprograma alias, so
        ' glbSnapShot("cdPrograma") below still resolves.
        glbSQL = "SELECT " & Mid(glfObjetoConsulta.funGeraMascara(enuCamposDoFiltro.pActProgramaSubFuncao, " as cdprograma ", "cdprograma"), 2) & ",dsPrograma FROM " & wTabelaSQL

        glbSQL = glbSQL & " WHERE idPortaria42 = " & CInt(glbPortaria42)

        glbSQL = glbSQL & " and cdPrograma like '" &
        If(parConsulta, Replace(Replace(RTrim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'",
            Replace(parCodigo, "'", "''") & "'")

        glbSQL = glbSQL & " Order By cdPrograma"

        'Procedimento para tratamento no cód. da consulta
        If parConsulta Then

            If glbPlataforma <> enuPlataforma.Windows Then
                glbConnect = glbDataBaseCPODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If
            If glbPortaria42 = 1 Then
                glbTituloConsulta = "Programa"
            Else
                glbTituloConsulta = "Subfunção"
            End If
            glbNomeTabela = "Programa"
            glbCampo = "@cdPrograma dsPrograma"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdPrograma dsPrograma"

            glbMensagemConsulta = ""
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaSubFuncao_LOA = True
            End If

        Else 'consulta sem o numero recuperada para pegar a descricao
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supDynaset, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot("cdPrograma").Value
                    parDescricao = glbSnapShot("dsPrograma").Value
                    funConsultaSubFuncao_LOA = True
                Else
                    parDescricao = ""
                    supSMsgBox("SubFunção não cadastrada!", vbExclamation)
                    ' Both leading and trailing zeros are removed from the typed code after a
                    ' miss.
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Resolves a managing unit code. Codes 9998 and above are excluded from every match.
    ''' </summary>
    Function funConsultaUnidadeGestora(ByVal parConsulta As Boolean, ByRef parCodigo As String,
                                       ByRef parDescricao As String) As Boolean


        Dim wSql As String

        wSql = "SELECT cdUnidadeGestora ,dsUnidadeGestora FROM UnidadeGestora "
        funConsultaUnidadeGestora = False

        ' Browse mode strips leading zeros and uses a prefix match, so "00150" becomes LIKE
        ' '150%'. Direct mode passes the code through Val, so "00150" matches '150'.
        wSql = wSql & "WHERE cdUnidadeGestora LIKE '" &
        If(parConsulta, Replace(Replace(LTrim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'",
            Val(parCodigo) & "'")

        glbWhere = "cdUnidadeGestora < 9998"
        If glbWhere <> "" Then
            wSql = wSql & " AND " & glbWhere
        End If

        If parConsulta Then

            Dim wNomeTabela = "UnidadeGestora"


            ' Browse mode hands the dialog to funConsultaTabela with the table name. Only the code
            ' is taken from the selection, and funBuscaUG then supplies the description.
            funConsultaTabela(wNomeTabela, True)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = funBuscaUG(CInt(parCodigo), False, "")
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaUnidadeGestora = True
            End If

        Else
            If (Not supCreateRecordset(wSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supDynaset, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    parCodigo = glbSnapShot("cdUnidadeGestora").Value
                    parDescricao = glbSnapShot("dsUnidadeGestora").Value
                    funConsultaUnidadeGestora = True
                Else
                    parDescricao = ""
                    ' A miss on a code of 9998 or above is reported as invalid rather than as not
                    ' registered, because the query above excludes those codes.
                    If parCodigo >= 9998 Then
                        supSMsgBox("Unidade Gestora inválida!", vbExclamation)
                    Else
                        supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                    End If
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                End If
            End If
        End If
    End Function

    Public Function funRetiraNivelAnaliticoZerado(ByVal parCampoFormatado As String, ByVal parRetornaSinteticoZero As Boolean,
                                                  Optional ByVal parRetornaSemReplace As Boolean = False) As String

        Dim wCampo As String = ""

        Try
            wCampo = parCampoFormatado

            ' The loop stops at the first level that has a nonzero digit, or when no dot or only
            ' one character is left. An empty trailing level ("1.") is treated as zero and
            ' removed.
            Do While InStrRev(wCampo, ".") <> 0 AndAlso (Len(wCampo) > 1 AndAlso Replace(Mid(wCampo, InStrRev(wCampo, ".") + 1), "0", "") = "")
                wCampo = Mid(wCampo, 1, InStrRev(wCampo, ".") - 1)
            Loop

            ' Val of the trimmed text decides whether what is left counts as zero.
            If Not parRetornaSinteticoZero AndAlso Val(Trim(wCampo)) = 0 Then
                wCampo = ""
            End If

            If parRetornaSemReplace Then
                funRetiraNivelAnaliticoZerado = wCampo
                Exit Function
            End If

            funRetiraNivelAnaliticoZerado = Replace(wCampo, ".", "")
        Catch ex As Exception
            ' Any failure surfaces as error 50901 from "FiltroGlobal" instead of the original
            ' exception.
            Err.Raise(50901, "FiltroGlobal", "Falha em rotina interna ")
        End Try

    End Function

    ''' <summary>
    ''' Renames every entry in glfCampos with the given idCampo, not just the first one.
    ''' </summary>
    Public Sub subAlteraNomeDosCampos(ByVal parCampos As enuCamposDoFiltro, ByVal parNovoNome As String)
        Dim wCampo As clsFiltroCampo

        For Each wCampo In glfCampos
            If wCampo.idCampo = parCampos Then
                wCampo.nmCampo = parNovoNome
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies field names from glfCampos onto the grouping fields with the same idCampo, using late
    ''' binding. If more than one source entry matches, the last one wins.
    ''' </summary>
    Private Sub SubAjustarNomeDosCamposAgrupamento()
        Dim wCampoAgrupamento As Object

        For Each wCampoAgrupamento In glfCamposAgrupamento
            For Each wCampo As Object In glfCampos
                If wCampoAgrupamento.idCampo = wCampo.idCampo Then
                    wCampoAgrupamento.nmCampo = wCampo.nmCampo
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets the prefix on every glfCampos entry whose idCampo matches. It does nothing if none
    ''' match.
    ''' </summary>
    Public Sub subAlteraPrefixoCampo(ByVal parCampo As enuCamposDoFiltro, ByVal parNovoPrexixo As String)
        Dim wCampo As clsFiltroCampo

        For Each wCampo In glfCampos
            If wCampo.idCampo = parCampo Then
                wCampo.PrefixoCampo = parNovoPrexixo
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the formatted field name on every matching glfCampos entry, leaving nmCampo unchanged.
    ''' </summary>
    Public Sub subAlteraNomeDoCampoFormatado(ByVal parCampos As enuCamposDoFiltro, ByVal parNovoNome As String)
        Dim wCampo As clsFiltroCampo

        For Each wCampo In glfCampos
            If wCampo.idCampo = parCampos Then
                wCampo.NmCampoFormatado = parNovoNome
            End If
        Next
    End Sub
#End Region
End Class
