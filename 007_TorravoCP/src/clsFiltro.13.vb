' Provides lookup-and-validate routines for the filter's code fields (creditor, expense group,
' resource source, origin/application link, revenue, expense, function). Each takes parConsulta to
' choose between opening a search screen and checking a typed code, and hands back code and
' description through the ByRef parameters. Search mode fills shared glb* settings (connection,
' title, table, columns, return fields) before calling supConsultaTabela2, then reads the chosen
' values in order with supRetiraRetorno and clears glbItemSelect. Validation mode queries the
' database, copies the first matching row, or shows a message and strips the typed code of dots
' and edge zeros.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports Microsoft.Office.Interop.Excel
Imports GARMETIX.Financeira.Dominio.Cronogramas
Imports GARMETIX.Financeira.Dominio.ConstrutorMensagem

Partial Public Class clsFiltro
    Implements IDisposable

#Region "Variaveis"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns True only when a creditor is found or picked. In search mode the creditor dialog
    ''' writes the chosen id into i, and ObterDadosCredor then loads its name and code for the
    ''' creation UG. In validation mode a SQL query is built against Fornecedor and
    ''' QueryUnidadeGestora, scoped by the filter's UG text.
    ''' </summary>
    Public Function funConsultaCredor(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim i As Integer
        Dim objCredor As New objCredor
        Dim CredorDTO As New CredorDTO
        Dim strMsg As String = ""
        Dim gcdUnidadeGestora As String

        If parConsulta Then
            ' i is filled ByRef by the dialog and used as the key for the following load.
            If objCredor.funChamaConsultaCredor(i, glbCdUgCriacao, "", False) Then
                If objCredor.ObterDadosCredor(glbCdUgCriacao, i, CredorDTO, strMsg) Then
                    parDescricao = CredorDTO.nmFornecedor
                    parCodigo = CredorDTO.cdFornecedor
                    funConsultaCredor = True
                    Exit Function
                Else
                    funConsultaCredor = False
                End If
            Else
                funConsultaCredor = False
            End If
        Else
            'Define código para as UG 9999 e 9998'------------------------------
            If InStr(Me.UnidadeGestora, "(") = 0 Then 'Foi informado uma UG para pesquisa
                gcdUnidadeGestora = VB6Methods.Format6(Me.UnidadeGestora, "0000", 0, 0)
                ' A real UG (not 9999 or 9998) that differs from the creation UG but is registered
                ' with single-base accounting (dmUnica) is swapped for the creation UG, because
                ' its creditors are stored under that code.
                If Val(gcdUnidadeGestora) <> 9999 AndAlso Val(gcdUnidadeGestora) <> 9998 AndAlso gcdUnidadeGestora <> glbCdUgCriacao AndAlso funBuscaIdFormaContabilizacaoUG(CInt(gcdUnidadeGestora)) = enuTipoBaseDados.dmUnica Then
                    gcdUnidadeGestora = glbCdUgCriacao
                End If
            Else
                ' A list such as "(1,2)" is kept as typed so it can be placed directly into an IN
                ' clause below.
                gcdUnidadeGestora = Me.UnidadeGestora
            End If
            '-------------------------------------------------------------------

            glbSQL = "Select Fornecedor.cdUnidadeGestora, nmFornecedor, cdFornecedor "
            glbSQL &= ", IdTipoFornecedor, nrCGCCPF, nrInscricaoEstadual"
            glbSQL &= " FROM Fornecedor, QueryUnidadeGestora "
            ' This block runs only when parConsulta is False, so the pattern is the numeric value
            ' of the code with no wildcard, e.g. "00123" gives LIKE '123'.
            glbSQL &= " WHERE cdFornecedor LIKE '" & If(parConsulta = True, Replace(LTrim(Replace(Replace(CStr(parCodigo), ".", ""), "0", " ")), " ", "0") & "%'", CStr(Val(CStr(parCodigo))) & "'")
            ' 9998 restricts by institution type instead of by UG, a list uses IN, any other code
            ' uses equality, and 9999 adds no UG condition.
            If gcdUnidadeGestora = "9998" Then 'Consulta de todas as UG'--------------------------------
                glbSQL &= " AND idTipoInstituicao IN (1,2,7) "
            ElseIf InStr(gcdUnidadeGestora, "(") <> 0 Then 'Combo de UG selecionadas pelo usuário
                glbSQL &= " AND QueryUnidadeGestora.cdUnidadeGestora in " & gcdUnidadeGestora
            ElseIf gcdUnidadeGestora <> "9999" Then
                glbSQL &= " AND QueryUnidadeGestora.cdUnidadeGestora = " & Val(gcdUnidadeGestora)
                'Issue 55988 - #5.97
            End If
            ' Joins creditor to UG: where the UG's accounting form is 1, creditors are looked up
            ' under the creation UG; otherwise under the UG's own code.
            glbSQL &= " AND Fornecedor.cdUnidadeGestora = CASE WHEN idFormaContabilizacao = 1 THEN " & glbCdUgCriacao & " ELSE QueryUnidadeGestora.cdUnidadeGestora END"
            glbSQL &= " ORDER BY NmFornecedor"

            ' The rows are read from the shared glbSnapShot after the call; if the call fails
            ' nothing is shown and the function returns False.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then 'Achou
                    parCodigo = glbSnapShot("cdFornecedor").Value
                    parDescricao = glbSnapShot("nmFornecedor").Value
                    funConsultaCredor = True
                    Exit Function
                Else
                    parDescricao = ""
                    supSMsgBox("Credor não cadastrado!", 48)
                    ' Removes dots and leading and trailing zeros so the field shows the core
                    ' digits, e.g. "01.20" becomes "0120", then " 12 ", and finally "12".
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                End If
            End If
            funConsultaCredor = False
        End If
    End Function

    ''' <summary>
    ''' Builds the list of expense groups as a UNION of literal SELECT rows from the cached group
    ''' array rather than reading a table, then either shows it in the search screen or scans it for
    ''' the typed code.
    ''' </summary>
    Public Function funConsultaGrupoDespesa(ByVal parConsulta As Boolean _
                                            , ByRef parCodigo As String _
                                            , ByRef parDescricao As String _
                                           ) As Boolean
        Dim rstCat2 As DAORecordset
        Dim strCd As String = ""
        Dim strWhere As String
        Dim intGrupoDespesa As Short
        Dim cont As clsContainer = New clsContainer

        strWhere = ""

        strWhere = ""

        ' With the disbursement schedule active and a specific UG, the list is narrowed to the
        ' level-2 category codes that the UG's expenses actually use.
        If glfinCronogramaDesembolso And Me.UnidadeGestora <> "9999" Then
            strWhere = "SELECT DISTINCT "
            strWhere &= glbPrefixoPPA & "PPA.dbo.funRetornaNivelIdNatDespesa(idNaturezaDespesa,2) as "
            strWhere &= "cdCategoriaNivel2"
            strWhere &= "  FROM Despesa"
            strWhere &= " WHERE cdUnidadeGestora = " & Me.UnidadeGestora
            strWhere &= " ORDER BY " & glbPrefixoPPA & "PPA.dbo.funRetornaNivelIdNatDespesa(idNaturezaDespesa,2)"

            CarregaSQL_Mvto(strWhere, cont, False)

            ' strCd becomes a comma-separated code list, e.g. "3,4", tested per group by InInt
            ' below; left empty, it lets all groups through.
            strCd = cont.FieldByName("cdCategoriaNivel2").Join(",")

            cont = Nothing
        End If

        ' The group array is loaded lazily on first use and shared afterwards.
        If glbarrayGrupoDespesa Is Nothing Then funCarregagrupoDespesa()

        strWhere = ""

        'Se relatorio gerencial do cadastro de despesa... 
        'filtra por grupos que realmente existem
        For intGrupoDespesa = 1 To VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)
            ' Example: with strCd "3,4", only groups 3 and 4 pass and the text becomes "SELECT 3
            ' cdGrupoDespesa, '...' dsGrupoDespesa UNION SELECT 4 ...".
            If intGrupoDespesa <> 8 And (strCd = "" OrElse InInt(intGrupoDespesa, CStr(strCd))) Then
                'não mostra grupo 8: Recursos transferidos
                If strWhere <> "" Then strWhere &= " UNION "
                strWhere &=
                    "SELECT " & glbarrayGrupoDespesa(intGrupoDespesa).cdGrupoDespesa & " cdGrupoDespesa, '" &
                    glbarrayGrupoDespesa(intGrupoDespesa).nmGrupoDespesa & "' dsGrupoDespesa"
            End If
        Next intGrupoDespesa

        strWhere = strWhere & " ORDER BY cdGrupoDespesa, dsGrupoDespesa"

        If parConsulta Then
            ' Platform 1 selects the PA database by name; other platforms pass its ODBC connect
            ' string.
            If glbPlataforma <> 1 Then
                glbConnect = glbDataBasePAODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBasePA
            End If
            glbTituloConsulta = "Grupo da Despesa"
            glbNomeTabela = "GrupoDespesa"
            glbCampo = "[cdGrupoDespesa] [dsGrupoDespesa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdGrupoDespesa dsGrupoDespesa "
            glbMensagemConsulta = "Grupo da Despesa não cadastrado!"

            supConsultaTabela2("SOMENTEPADRAO", strWhere, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaGrupoDespesa = True
            Else
                funConsultaGrupoDespesa = False
            End If
        Else
            ' Runs the same UNION against the PA connection and walks every row, keeping the
            ' description of the row whose code equals parCodigo; the function stays True only if
            ' one matched.
            If supConsultaSQL(strWhere, 512, glbDataBasePAODBC, rstCat2) = False Then
                funConsultaGrupoDespesa = False
            ElseIf Not rstCat2.EOF Then
                parDescricao = ""
                funConsultaGrupoDespesa = True
                Do While Not rstCat2.EOF
                    If parCodigo = rstCat2("cdGrupoDespesa").Value Then
                        parDescricao = rstCat2("dsGrupoDespesa").Value
                    End If
                    rstCat2.MoveNext()
                Loop
                rstCat2.Close()
                If parDescricao = "" Then
                    funConsultaGrupoDespesa = False
                    supSMsgBox("Grupo da Despesa não cadastrado!", 64)
                    ' On a miss the code is passed through funRetiraNivelAnalitico before being
                    ' returned to the field.
                    parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                    funConsultaGrupoDespesa = False
                Else
                    funConsultaGrupoDespesa = True
                End If
            Else
                rstCat2.Close()
                parDescricao = ""
                supSMsgBox("Grupo da Despesa não cadastrado!", 64)
                parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                funConsultaGrupoDespesa = False
            End If

        End If
    End Function

    ''' <summary>
    ''' Looks up a resource source by code in either the view restricted by situation or the table
    ''' holding every situation, chosen by glfExibirTodosRegistros.
    ''' </summary>
    Public Function funConsultaFonteRecurso_LOA(ByVal parConsulta As Boolean _
                                                  , ByRef parCodigo As String _
                                                  , ByRef parDescricao As String _
                                                 ) As Boolean
        Dim strSQL As String
        Dim rstFonte As DAORecordset

        Dim nomeTabela As String = If(glfExibirTodosRegistros, "FONTERECURSO_TODA_SITUACAO", "QueryFonteRecurso")

        strSQL = "SELECT cdFonteRecurso ,dsFonteRecurso FROM " & nomeTabela

        ' Search mode strips dots and leading zeros and appends a wildcard, e.g. "00.12" gives
        ' '12%'; validation mode matches the numeric value exactly. Quotes are doubled in the
        ' search pattern.
        strSQL &= " WHERE cdFonteRecurso LIKE '" & If(parConsulta = True, Replace(Replace(LTrim(Replace(Replace(CStr(parCodigo), ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'", CStr(Val(CStr(parCodigo))) & "'")
        ' With the disbursement schedule active, only sources used by some expense are listed,
        ' and, unless the UG is 9999, only expenses of this UG count.
        If glfinCronogramaDesembolso Then
            strSQL &= " AND EXISTS (SELECT 1 FROM Despesa "
            strSQL &= "              WHERE Despesa.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso"
            If Me.UnidadeGestora <> "9999" Then '87357
                strSQL &= "             AND Despesa.cdUnidadeGestora = " & Me.UnidadeGestora
            End If
            strSQL &= ")"
        End If
        strSQL &= " Order By cdFonteRecurso"

        If parConsulta Then
            glbConnect = (glbDatabaseMvtoODBC.Connect)
            glbTituloConsulta = "Fonte de Recursos"
            glbNomeTabela = "FonteRecurso"
            glbCampo = "cdFonteRecurso @dsFonteRecurso"
            glbRetorno = "cdFonteRecurso dsFonteRecurso"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 46"
            glbMensagemConsulta = ""
            supConsultaTabela2(String.Empty, strSQL, 0, Nothing)
            ' If nothing is selected the return value keeps its default, False.
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaFonteRecurso_LOA = True
            End If
        Else
            ' Validation takes the first row; on no row or query failure the result is False, and
            ' only the no-row case shows a message and strips the code.
            If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rstFonte) Then
                funConsultaFonteRecurso_LOA = False
            ElseIf Not rstFonte.EOF Then
                parCodigo = rstFonte("cdFonteRecurso").Value
                parDescricao = rstFonte("dsFonteRecurso").Value
                rstFonte.Close()
                funConsultaFonteRecurso_LOA = True
            Else
                rstFonte.Close()
                parDescricao = ""
                supSMsgBox("Fonte de Recursos não cadastrada!", 48)
                parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up an origin/application relationship; validation matches the typed code, while search
    ''' lists rows through a separate query.
    ''' </summary>
    Public Function funConsultaRelOrigemAplicacao(ByVal parConsulta As Boolean _
                                                  , ByRef parCodigo As String _
                                                  , ByRef parDescricao As String _
                                                 ) As Boolean
        Dim strSQL As String

        strSQL = "SELECT cdCodigo ,dsRelacionamento FROM RelOrigemAplicacao "
        funConsultaRelOrigemAplicacao = False
        strSQL = strSQL & "WHERE cdCodigo LIKE '" & If(parConsulta = True, Replace(LTrim(Replace(Replace(CStr(parCodigo), ".", ""), "0", " ")), " ", "0") & "%'", CStr(Val(CStr(parCodigo))) & "'")
        strSQL = strSQL & " Order By cdCodigo"

        ' The search uses glbSQL rather than strSQL, so the typed code does not narrow it; only
        ' glbWhere, appended after "WHERE 1=1", does, and an empty glbWhere lists every row.
        If parConsulta Then
            If glbPlataforma <> 1 Then
                glbConnect = (glbDatabaseMvtoODBC.Connect)
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If
            glbTituloConsulta = "Relacionamento"
            glbNomeTabela = "RelOrigemAplicacao"
            glbCampo = "[cdCodigo] @[dsRelacionamento] [cdUG]"
            glbNomeColunas = "[Código] [Descrição] [UG]"
            glbTamanhoColunas = "7 30, 4"
            glbRetorno = "cdCodigo dsRelacionamento cdUG"
            ' COMPLETA pads the UG code to four digits for the extra UG column.
            glbSQL = "SELECT cdCodigo,dsRelacionamento, COMPLETA(cdUnidadeGestora, '0000') AS cdUG FROM RelOrigemAplicacao "
            glbSQL = glbSQL & "WHERE 1=1 "
            glbSQL = glbSQL & glbWhere
            glbSQL = glbSQL & " Order By cdCodigo"
            glbMensagemConsulta = ""
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaRelOrigemAplicacao = True
            End If
        Else
            ' Validation reads the first row from glbSnapShot in the movement database; a failed
            ' query leaves the result False with no message.
            If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then 'Achou
                    parCodigo = glbSnapShot("cdCodigo").Value
                    parDescricao = glbSnapShot("dsRelacionamento").Value
                    funConsultaRelOrigemAplicacao = True
                Else
                    parDescricao = ""
                    supSMsgBox("Relacionamento não cadastrado!", 48)
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up a revenue: search opens the revenue argument screen for the filter's UG, validation
    ''' builds a multi-line description for the typed code.
    ''' </summary>
    Public Function funConsultaReceita(ByVal parConsulta As Boolean _
                                              , ByRef parCodigo As String _
                                              , ByRef parDescricao As String _
                                             ) As Boolean
        '  Issue 41531-F2-058-010
        funConsultaReceita = False
        If parConsulta Then '                    e se o usuário deseja realizar a consulta
            ' UG 9999 is passed as "-1"; a single-item list such as "(12)" is unwrapped to "12";
            ' any other text is passed as its Val, e.g. "0012" gives "12".
            If Val(Me.UnidadeGestora) = 9999 Then
                funTelaArgumentoPesquisaReceita("-1")
            ElseIf InStr(1, Me.UnidadeGestora, ",") = 0 And InStr(1, Me.UnidadeGestora, "(") <> 0 And InStr(1, Me.UnidadeGestora, ")") <> 0 Then ' um item
                funTelaArgumentoPesquisaReceita(CStr(Val(Replace(Replace(Me.UnidadeGestora, "(", ""), ")", ""))))
            Else
                funTelaArgumentoPesquisaReceita(CStr(Val(Me.UnidadeGestora)))
            End If

            If glbItemSelect <> "" Then '                  se ao envocar o método a consulta retornar valores
                parCodigo = supRetiraRetorno()
                ' A single-space return counts as no selection, so the result stays False.
                If parCodigo <> " " Then
                    parDescricao = funBuscadsReceita(CInt(parCodigo), CInt(Val(Me.UnidadeGestora)), False)
                    glbItemSelect = VB6VariantMethods.Null6
                    funConsultaReceita = True
                End If
            End If
        Else '                     Issue 7213
            ' An empty description means the revenue was not found, so the message and code
            ' stripping follow.
            parDescricao = funMontaInformacoesReceita(CShort(Val(Me.UnidadeGestora)), CInt(parCodigo))

            If parDescricao <> "" Then
                funConsultaReceita = True
            Else
                supSMsgBox("Receita não cadastrada!", 48)
                parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
            End If
        End If
    End Function

    ''' <summary>
    ''' Monta informações exibidas no sbthIdentificador
    ''' </summary>
    Private Function funMontaInformacoesReceita(ByVal parCdUnidadeGestora As Short, ByVal parcdReceita As Integer) As String
        Dim objReceita As clsReceita
        Dim dsFonteRecurso As String = ""
        Dim objParam As clsParametrosPL
        Dim rst As DAORecordset
        Dim strInformacao As String = ""
        On Error GoTo Trata_Erro
        objReceita = New clsReceita
        Dim objServicoReceita As New clsServicoReceita

        ' The revenue code is narrowed with CShort; a value above 32767 raises an error that jumps
        ' to Trata_Erro and yields an empty string.
        If objServicoReceita.ObterReceita(objReceita, CShort(parcdReceita), parCdUnidadeGestora) Then
            'Monta natureza
            strInformacao = "Natureza: " & objReceita.NaturezaReceita & " - " & objReceita.NaturezaReceiraDescricao
            strInformacao = strInformacao & vbCrLf

            'Monta fonte
            dsFonteRecurso = funBuscaFonteRecurso(objReceita.FonteRecurso, False, False, 0, "")
            ' The source line is added only when funBuscaFonteRecurso returns a non-blank
            ' description.
            If Trim(dsFonteRecurso) <> "" Then
                strInformacao = strInformacao & vbCrLf & "Fonte de Recursos: " & objReceita.FonteRecurso & " - " & dsFonteRecurso
            End If


            'monta aplicação
            If objReceita.CodigoAplicacao > 0 Then
                'Busca cdAplicacao mascarada
                If Not supConsultaSQL("SELECT nmAplicacao FROM PPACodigoAplicacao WHERE idCodigoAplicacao = " & CStr(objReceita.CodigoAplicacao), 0, glbDataBasePAODBC, rst) Then Exit Function
                If Not rst.EOF Then
                    ' dsFonteRecurso is reused here to hold the masked application code followed
                    ' by its name.
                    dsFonteRecurso = funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(objReceita.CodigoAplicacao))
                    dsFonteRecurso = dsFonteRecurso & " - " & rst("nmAplicacao").Value 'Codigo + descrição
                End If
                objParam = New clsParametrosPL
                ' Parameters are loaded as in force on 1 January of the current exercise year.
                objParam.CarregaVigencia("01/01/" & glbExercicio)
                ' The application line appears only when UtilizaCodigoAplicacao(2) is set; the
                ' argument-free call then selects which label to use.
                If objParam.UtilizaCodigoAplicacao(2) Then
                    'Se utiliza o cadastro de aplicação e está habilitado em parâmetro ent 2 o código de aplicação, exibe.
                    'se não está habilitado o cod de aplicação, monta o detalhamento da fonte.
                    If objParam.UtilizaCodigoAplicacao Then
                        strInformacao = strInformacao & vbCrLf & "Código de Aplicação: " & dsFonteRecurso
                    Else
                        strInformacao = strInformacao & vbCrLf & "Detalhamento da Fonte: " & dsFonteRecurso
                    End If
                End If
            End If
            funMontaInformacoesReceita = strInformacao
        End If
' Reached both on error and by falling through; it only releases the objects, and the return value
' is whatever was last assigned.
Trata_Erro:
        objReceita = Nothing
        objParam = Nothing

    End Function

    ''' <summary>
    ''' Looks up an expense; search opens the expense parameter form modally, and validation fetches
    ''' the description by number for the filter's UG.
    ''' </summary>
    Public Function funConsultaDespesa(ByVal parConsulta As Boolean _
                                              , ByRef parCodigo As String _
                                              , ByRef parDescricao As String _
                                             ) As Boolean
        If parConsulta Then '                    e se o usuário deseja realizar a consulta
            ' The form reads its UG from this shared global, so it must be set before Show.
            glbcdUGArgumento = CShort(Val(Me.UnidadeGestora))
            With New frmParametroConsultaDespesa
                ' Tag "Todas" is the mode flag the form reads.
                .Tag = "Todas"
                ' Modal show: execution resumes only after the form closes, when glbItemSelect
                ' holds any selection.
                .Show(1, Nothing)
                If glbItemSelect <> "" Then '                  se ao envocar o método a consulta retornar valores
                    parCodigo = supRetiraRetorno()
                    parDescricao = funBuscaDsDespesa(CInt(parCodigo), CInt(Val(Me.UnidadeGestora)), False)
                    glbItemSelect = VB6VariantMethods.Null6
                    funConsultaDespesa = True
                    Exit Function
                End If
            End With
        Else '                    caso contrário
            ' CInt needs a numeric code; an empty description is treated as not found.
            parDescricao = funBuscaDsDespesa(CInt(parCodigo), CInt(Val(Me.UnidadeGestora)), False)

            If parDescricao <> "" Then
                funConsultaDespesa = True
                Exit Function
            Else
                supSMsgBox("Despesa não cadastrada!", 48)
                parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
            End If
        End If
        funConsultaDespesa = False
    End Function

    ''' <summary>
    ''' Looks up a function code limited to the current Portaria 42 set (glbPortaria42).
    ''' </summary>
    Public Function funConsultaFuncao(ByVal parConsulta As Boolean _
                                                , ByRef parCodigo As String _
                                                , ByRef parDescricao As String _
                                               ) As Boolean
        funConsultaFuncao = False
        glbSQL = "SELECT cdFuncao ,dsFuncao FROM Funcao "
        glbSQL = glbSQL & "WHERE idPortaria42 = " & glbPortaria42
        ' Unlike the other lookups, search uses RTrim, dropping trailing zeros, e.g. "01.00" gives
        ' "0100", then " 1  ", and finally '01%'; validation matches the text exactly with quotes
        ' doubled, keeping leading zeros.
        glbSQL = glbSQL & " and cdfuncao like '" & If(parConsulta = True, Replace(Replace(RTrim(Replace(Replace(CStr(parCodigo), ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'", Replace(CStr(parCodigo), "'", "''") & "'")
        glbSQL = glbSQL & " Order By cdFuncao"

        If parConsulta Then
            If glbPlataforma <> 1 Then
                glbConnect = (glbDataBaseCPODBC.Connect)
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseCP
            End If
            glbTituloConsulta = "Função"
            glbNomeTabela = "Funcao"
            glbCampo = "@cdFuncao dsFuncao"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdFuncao dsFuncao"
            glbMensagemConsulta = "Função não cadastrada!"
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaFuncao = True
            End If
        Else
            ' Validation reads the first row from glbSnapShot in the CP database; a failed query
            ' leaves the result False with no message.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then 'Achou
                    parCodigo = glbSnapShot("cdFuncao").Value
                    parDescricao = glbSnapShot("dsFuncao").Value
                    funConsultaFuncao = True
                Else
                    parDescricao = ""
                    supSMsgBox("Função não cadastrada!", 64)
                    parCodigo = Replace(Trim(Replace(Replace(parCodigo, ".", ""), "0", " ")), " ", "0")
                End If
            End If
        End If
    End Function

#End Region

End Class
