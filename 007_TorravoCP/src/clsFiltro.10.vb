' Lookup-or-validate functions of clsFiltro for filter fields: institutional classification, date,
' month, legal basis, allocation type, deduction, segregação de massas and regime previdenciário.
' Each takes parConsulta: True opens a picker (a grid from supConsultaTabela2, the calendar form,
' or a fug* picker), False checks the code already typed. The code and description come back
' through the ByRef parameters, and the Boolean reports success. The grid lookups share state
' through globals. Before calling supConsultaTabela2 they set the connection, title, columns and
' glbRetorno. Afterwards they read glbItemSelect, take values with supRetiraRetorno, and reset
' glbItemSelect.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsFiltro : Implements IDisposable

    ''' <summary>
    ''' Looks up or validates an institutional classification built from cdOrgao, cdUnidade and
    ''' cdDepartamento of ORGAOUNIDADE in the movement database, limited to the current group of
    ''' managing units. Browse pads the chosen code with zeros to the full mask length. Validation
    ''' returns the first matching row's undotted code and description, or shows a message when none
    ''' matches.
    ''' </summary>
    Public Function funConsultaClassInst_LOA(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String
        Dim relConsultaClassInst As DAORecordset
        '-----------------------------------------------------------------------------------------------------
        Dim wglfAmbCdUnidadeGestora As String
        '-----------------------------------------------------------------------------------------------------

        wglfAmbCdUnidadeGestora = funRetornaGrupoUnidadeGestora()

        ' There are three query levels. The innermost builds the formatted
        ' ClassificacaoInstitucional. The middle one adds nrClassificacaoInstitucional by removing
        ' dots and keeping at most 30 characters. The outer one filters on that undotted column,
        ' so a typed code without dots can match a formatted one.
        SQL = "Select nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade from ("
        SQL = SQL + " select "
        SQL = SQL + "  left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
        SQL = SQL + "  from("
        ' Mid drops the first character of the generated column text so it can lead the select
        ' list; funConsultaClassInst places the same text directly after dsOrgaoUnidade.
        SQL = SQL + "     select " & Mid(glfObjetoConsulta.funGeraMascara(enuCamposDoFiltro.enuOrgaoUnidade, " as ClassificacaoInstitucional ", "cdOrgao", "cdUnidade", "cdDepartamento"), 2)
        SQL = SQL + "        ,dsOrgaoUnidade from ORGAOUNIDADE "
        If wglfAmbCdUnidadeGestora <> "9999" Then
            SQL = SQL & " WHERE cdUnidadeGestora IN  " & wglfAmbCdUnidadeGestora
        End If
        SQL = SQL + " )preInstitucional"
        SQL = SQL + " )Institucional"

        ' The typed code passes through funRetiraNivelAnaliticoZerado with False when browsing and
        ' True when validating, and single quotes are doubled. The trailing % makes this a prefix
        ' match.
        If parConsulta Then

            SQL = SQL + " WHERE nrClassificacaoInstitucional like '" & Replace(CStr(glfObjetoConsulta.funRetiraNivelAnaliticoZerado(parCodigo, False)), "'", "''") & "%'"
        Else

            SQL = SQL + " WHERE nrClassificacaoInstitucional like '" & Replace(CStr(glfObjetoConsulta.funRetiraNivelAnaliticoZerado(parCodigo, True)), "'", "''") & "%'"

        End If

        If parConsulta Then

            ' Platform 1 uses a blank connect string plus the database name; other platforms use
            ' the ODBC connect string of the movement database.
            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            ' Conectar a tabela executora
            glbTituloConsulta = "Classificação Institucional"
            ' These globals configure the grid shown by supConsultaTabela2; glbRetorno lists the
            ' values later taken back, in that order, by supRetiraRetorno.
            glbNomeTabela = "Institucional"
            glbCampo = "[ClassificacaoInstitucional] [dsOrgaoUnidade]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "nrClassificacaoInstitucional dsOrgaoUnidade"
            glbMensagemConsulta = ""
            Call supConsultaTabela2("", SQL, 0, Nothing)

            ' A non-empty glbItemSelect means a row was chosen. The code is padded to the undotted
            ' mask length: with a mask "99.99.999" that length is 7, so "0102" becomes "0102000".
            ' glbItemSelect is reset so a later lookup does not see this selection.
            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                parCodigo = Left(parCodigo & "0000000000", glbMascaraClassificacaoInstitucional.Replace(".", "").Length)

                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaClassInst_LOA = True
            Else
                funConsultaClassInst_LOA = False
            End If

        Else

            ' In validation a failed query returns False with no message. The Finally closes the
            ' recordset on both branches, including after the Exit Function on a match.
            If Not supConsultaSQL(SQL, 0, glbDatabaseMvtoODBC, relConsultaClassInst) Then
                funConsultaClassInst_LOA = False
            Else
                Try
                    If Not relConsultaClassInst.EOF Then
                        parCodigo = Trim(relConsultaClassInst("nrClassificacaoInstitucional").Value)
                        parDescricao = relConsultaClassInst("dsOrgaoUnidade").Value
                        funConsultaClassInst_LOA = True
                        Exit Function
                    Else
                        parDescricao = ""
                        supSMsgBox("Classificação Institucional não cadastrada!", vbOKOnly + vbExclamation)
                        funConsultaClassInst_LOA = False
                    End If
                Finally
                    relConsultaClassInst.Close()
                End Try
            End If

        End If

    End Function


    ''' <summary>
    ''' Same lookup as funConsultaClassInst_LOA, but both the offered rows and the returned code are
    ''' limited to the level chosen by glbidUtilizaCronograma.
    ''' </summary>
    Public Function funConsultaClassInst_LOACronograma(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String
        Dim relConsultaClassInst As DAORecordset
        '-----------------------------------------------------------------------------------------------------
        Dim wglfAmbCdUnidadeGestora As String
        '-----------------------------------------------------------------------------------------------------

        wglfAmbCdUnidadeGestora = funRetornaGrupoUnidadeGestora()

        SQL = "Select nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade from ("
        SQL = SQL + " select "
        SQL = SQL + "  left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
        SQL = SQL + "  from("
        SQL = SQL + "     select " & Mid(glfObjetoConsulta.funGeraMascara(enuCamposDoFiltro.enuOrgaoUnidade, " as ClassificacaoInstitucional ", "cdOrgao", "cdUnidade", "cdDepartamento"), 2)
        SQL = SQL + "        ,dsOrgaoUnidade from ORGAOUNIDADE "
        ' WHERE 1 = 1 lets every later condition start with AND, whether or not the managing-unit
        ' filter is added.
        SQL = SQL + " WHERE 1 = 1"
        If wglfAmbCdUnidadeGestora <> "9999" Then
            SQL = SQL & " AND cdUnidadeGestora IN " & wglfAmbCdUnidadeGestora
        End If
        ' At enuUsaCronogramaOrgao only rows with zero cdUnidade and cdDepartamento remain. At
        ' enuUsaCronogramaOrgaoUnidade only cdDepartamento must be zero. Any other value adds no
        ' restriction.
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            SQL = SQL + " AND cdUnidade = 0"
            SQL = SQL + " AND cdDepartamento = 0"
        End If
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            SQL = SQL + " AND cdDepartamento = 0"
        End If
        SQL = SQL + " )preInstitucional"
        SQL = SQL + " )Institucional"

        If parConsulta Then


            SQL = SQL + " WHERE nrClassificacaoInstitucional like '" & Replace(CStr(glfObjetoConsulta.funRetiraNivelAnaliticoZerado(parCodigo, False)), "'", "''") & "%'"

        Else

            SQL = SQL + " WHERE nrClassificacaoInstitucional like '" & Replace(CStr(glfObjetoConsulta.funRetiraNivelAnaliticoZerado(parCodigo, True)), "'", "''") & "%'"

        End If

        If parConsulta Then

            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            ' Conectar a tabela executora
            glbTituloConsulta = "Classificação Institucional"
            glbNomeTabela = "Institucional"
            glbCampo = "[ClassificacaoInstitucional] [dsOrgaoUnidade]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "nrClassificacaoInstitucional dsOrgaoUnidade"
            glbMensagemConsulta = ""
            Call supConsultaTabela2("", SQL, 0, Nothing)

            If glbItemSelect <> "" Then
                parCodigo = supRetiraRetorno()
                ' The chosen code is cut to the same level. Órgão keeps 2 characters. Órgão plus
                ' unidade keeps 2 + glbTamMascaraUnidade characters: with 2 that is 4, so
                ' "0102000" becomes "0102". The full level pads to the undotted mask length. For
                ' any other value the code stays as selected.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    parCodigo = Left(parCodigo & "0000000000", 2)
                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    parCodigo = Left(parCodigo & "0000000000", 2 + glbTamMascaraUnidade)
                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    parCodigo = Left(parCodigo & "0000000000", glbMascaraClassificacaoInstitucional.Replace(".", "").Length)
                End If

                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                funConsultaClassInst_LOACronograma = True
            Else
                funConsultaClassInst_LOACronograma = False
            End If

        Else

            If Not supConsultaSQL(SQL, 0, glbDatabaseMvtoODBC, relConsultaClassInst) Then
                funConsultaClassInst_LOACronograma = False
            Else
                Try
                    If Not relConsultaClassInst.EOF Then
                        ' Validation returns the stored undotted code without the level cut
                        ' applied in browse; a missing code shows a message and returns False.
                        parCodigo = Trim(relConsultaClassInst("nrClassificacaoInstitucional").Value)
                        parDescricao = relConsultaClassInst("dsOrgaoUnidade").Value
                        funConsultaClassInst_LOACronograma = True
                        Exit Function
                    Else
                        parDescricao = ""
                        supSMsgBox("Classificação Institucional não cadastrada!", vbOKOnly + vbExclamation)
                        funConsultaClassInst_LOACronograma = False
                    End If
                Finally
                    relConsultaClassInst.Close()
                End Try
            End If

        End If

    End Function


    ''' <summary>
    ''' Looks up or validates the institutional classification in the PPA database, reading the
    ''' QueryPPAORGAOUNIDADE view whose name ends with glfSufixoView. The query text is built in the
    ''' shared glbSQL, overwriting whatever it held.
    ''' </summary>
    Public Function funConsultaClassInst(ByVal parConsulta As Boolean, ByRef parCodigoFormatado As String, ByRef parDescricao As String) As Boolean
        '------------------------------------------------------
        glbSQL = "Select ClassificacaoInstitucional ,dsOrgaoUnidade as Descricao from ("
        glbSQL = glbSQL + " select "
        glbSQL = glbSQL + "  left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
        glbSQL = glbSQL + "  from( "
        glbSQL = glbSQL + "        SELECT dsOrgaoUnidade"
        ' The generated mask text follows dsOrgaoUnidade directly here, so it is used whole
        ' instead of through Mid.
        glbSQL = glbSQL + String.Format("              {0}", glfObjetoConsulta.funGeraMascara(enuCamposDoFiltro.enuOrgaoUnidade, " as ClassificacaoInstitucional ", "cdOrgao", "cdUnidade", "cdDepartamento"))
        glbSQL = glbSQL + String.Format("         FROM QueryPPAORGAOUNIDADE{0}", glfSufixoView)
        ' Only when glfdtInicioPPA is 2009 or earlier are rows limited to the current primary key,
        ' version and exercise year. For later starting years the view is read without these
        ' conditions.
        If Me.glfdtInicioPPA <= 2009 Then
            glbSQL = glbSQL + "        Where cdChavePrimaria = " & glfChavePrimariaPPA & " "
            glbSQL = glbSQL + "        and nrVersao = " & glfNrVersaoPPA & " "
            glbSQL = glbSQL + "        and dtExercicio = " & glfdtInicioPPA & " "
        End If

        glbSQL = glbSQL + " )preInstitucional"
        glbSQL = glbSQL + " )Institucional"

        ' Not parConsulta gives True when validating and False when browsing, matching the other
        ' two classification lookups. The match is a prefix match on the undotted code, and rows
        ' are ordered by it.
        glbSQL = glbSQL + " WHERE nrClassificacaoInstitucional like '" & Replace(funRetiraNivelAnaliticoZerado(parCodigoFormatado, Not parConsulta, False), "'", "''") & "%'"
        glbSQL = glbSQL + " ORDER BY  nrClassificacaoInstitucional "

        If parConsulta Then
            If glbPlataforma <> 1 Then
                glbConnect = glbDataBasePAODBC.Connect
            Else
                glbConnect = "" ' Valor de Conexão PADRAO
                glbNomeDatabase = glbNomeDataBasePA
            End If

            ' Conectar a tabela executora
            glbTituloConsulta = "Classificação Institucional"
            glbNomeTabela = "Institucional"
            glbCampo = "[ClassificacaoInstitucional] [Descricao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "ClassificacaoInstitucional Descricao"
            glbMensagemConsulta = "Classificação Institucional não cadastrada!"
            Call supConsultaTabela2("", glbSQL, 0, Nothing)


            ' A null glbItemSelect clears both outputs. On a selection the code comes back with
            ' its dots removed, unlike the zero-padded codes of the _LOA lookups.
            If IsNull(glbItemSelect) Then
                parCodigoFormatado = ""
                parDescricao = ""
            ElseIf glbItemSelect <> "" Then
                parCodigoFormatado = supRetiraRetorno()
                parCodigoFormatado = parCodigoFormatado.Replace(".", "")
                parDescricao = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6

                funConsultaClassInst = True
            End If

        Else

            ' supCreateRecordset returning -1 marks success, and rows are then read from
            ' glbSnapShot. On any other result the outputs are left untouched and no message is
            ' shown.
            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(2, TipoRecordset), glbPlataforma) = -1 Then
                If Not glbSnapShot.EOF Then
                    parCodigoFormatado = Trim(glbSnapShot("ClassificacaoInstitucional").Value)
                    parDescricao = glbSnapShot("Descricao").Value
                    funConsultaClassInst = True
                Else
                    parCodigoFormatado = ""
                    parDescricao = ""
                    supSMsgBox("Classificação Institucional não cadastrada!", vbInformation + vbOKOnly)
                    funConsultaClassInst = False

                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Browse opens the calendar form modally, starting at glbDtMovimento and placed by
    ''' glbTopCalendario and glbLeftCalendario. It succeeds only if glbDtCalendario then holds a
    ''' date. Validation reads no table; it only checks that parCodigo is a date and sets the
    ''' description to a single space.
    ''' </summary>
    Public Function funConsultaData(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '----- CALENDARIO -------------------------------------------------

        If parConsulta Then

            glbDtCalendario = VariaveisGlobais.glbDtMovimento
            glbTopCalendario = 5140
            glbLeftCalendario = 7500
            CPGeral.frmCalendario.Show(vbModal, Nothing)

            If VB6Methods.IsDate6(glbDtCalendario) Then
                parCodigo = glbDtCalendario
                funConsultaData = True
            End If
        ElseIf VB6Methods.IsDate6(parCodigo) Then
            parDescricao = " "
            funConsultaData = True
        End If

    End Function

    ''' <summary>
    ''' Handles a month from 1 to 12, described by funMesExtenso. No table is read: browse feeds the
    ''' grid a query of literal rows, and validation only checks the range.
    ''' </summary>
    Public Function funConsultaMes(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '-----------------------------------------------------------
        Dim wMes As Short
        Dim SQL As String

        SQL = ""
        If parConsulta Then
            SQL = ""
            ' The loop yields 12 rows joined by UNION, e.g. " SELECT 1 Valor, <name of month 1>
            ' Descricao UNION SELECT 2 Valor, ...". Each name passes through funSQLAjustaString
            ' before entering the SQL text.
            For wMes = 1 To 12

                If wMes > 1 Then SQL = SQL & " UNION "

                SQL = SQL & " SELECT " & wMes & " Valor, " & funSQLAjustaString(Trim(funMesExtenso(wMes))) & " Descricao"

            Next wMes

            ' The table name "SOMENTEPADRAO" is also passed as the first argument of
            ' supConsultaTabela2, and the two columns get widths 7 and 40.
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeTabela = "SOMENTEPADRAO"
            glbCampo = "@Valor Descricao"
            glbRetorno = "Valor Descricao"
            glbTituloConsulta = "Mês"
            glbNomeColunas = "[Mês] [Descrição]"
            glbTamanhoColunas = "7 40"
            supConsultaTabela2("SOMENTEPADRAO", SQL, 0, Nothing)

            If glbItemSelect <> "" Then

                ' Val turns the first returned value into the month number. The description is
                ' read from glbItemSelect itself rather than through a second supRetiraRetorno
                ' call.
                parCodigo = Val(supRetiraRetorno())
                parDescricao = glbItemSelect
                funConsultaMes = True
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Else
            ' Validar
            If Val(parCodigo) < 1 Or Val(parCodigo) > 12 Then
                supSMsgBox("Mês inválido.", vbInformation)
            Else
                parDescricao = funMesExtenso(parCodigo)
                funConsultaMes = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Same as funConsultaMes, with a 13th entry for the 13º salário accepted both when browsing
    ''' and when validating.
    ''' </summary>
    Public Function funConsultaMesCompetencia(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '-----------------------------------------------------------
        Dim wMes As Short
        Dim SQL As String

        SQL = ""
        If parConsulta Then
            SQL = ""
            For wMes = 1 To 12

                If wMes > 1 Then SQL = SQL & " UNION "

                SQL = SQL & " SELECT " & wMes & " Valor, " & funSQLAjustaString(Trim(funMesExtenso(wMes))) & " Descricao"

            Next wMes

            ' This extra literal row adds code 13 after the twelve month rows.
            SQL = SQL & " UNION SELECT 13 Valor, " & "'13º Salário' " & " Descricao"

            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeTabela = "SOMENTEPADRAO"
            glbCampo = "@Valor Descricao"
            glbRetorno = "Valor Descricao"
            glbTituloConsulta = "Mês"
            glbNomeColunas = "[Mês] [Descrição]"
            glbTamanhoColunas = "7 40"
            supConsultaTabela2("SOMENTEPADRAO", SQL, 0, Nothing)

            If glbItemSelect <> "" Then

                parCodigo = Val(supRetiraRetorno())
                parDescricao = glbItemSelect
                funConsultaMesCompetencia = True
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Else
            ' Validar
            If Val(parCodigo) < 1 Or Val(parCodigo) > 13 Then
                supSMsgBox("Mês inválido.", vbInformation)
            Else
                ' The range here is 1 to 13. Only the exact text "13" gets the fixed description;
                ' other codes go through funMesExtenso.
                If parCodigo = "13" Then
                    parDescricao = "13º Salário"
                Else
                    parDescricao = funMesExtenso(parCodigo)
                End If

                funConsultaMesCompetencia = True

            End If
        End If

    End Function

    ''' <summary>
    ''' Browse lets fugConsultaTipoFundamentoLegal pick a type into wTipoFundamentoLegal, then
    ''' reloads it with fugRetornaTipoFundamentoLegal for its description. Validation looks up
    ''' parCodigo and returns False without a message when nothing is found. True is set only after
    ''' one of these paths completes.
    ''' </summary>
    Public Function funConsultaTipoFundamentoLegal(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '--------------------------------------------------------
        Dim wTipoFundamentoLegal As Integer
        Dim relConsulta As New clsContainer

        If parConsulta Then
            If fugConsultaTipoFundamentoLegal(wTipoFundamentoLegal) Then
                relConsulta = fugRetornaTipoFundamentoLegal(wTipoFundamentoLegal, False)

                parDescricao = relConsulta.FieldByName("Descricao").AsString
                ' The numeric pick is stored in parCodigo as text.
                parCodigo = wTipoFundamentoLegal
            Else
                Exit Function
            End If

        Else
            relConsulta = fugRetornaTipoFundamentoLegal(parCodigo, False)
            If relConsulta.EOF Then
                Exit Function
            Else
                parDescricao = relConsulta.FieldByName("Descricao").AsString
            End If
        End If

        funConsultaTipoFundamentoLegal = True

        relConsulta = Nothing

    End Function

    ''' <summary>
    ''' Legal bases are scoped by managing unit and by the type already entered in the filter, which
    ''' funRetornaValorInformado returns into wCodigo. An empty UnidadeGestora is replaced by
    ''' glbCdUgCriacao and stays set on the object. "9999" is widened to the list of all active
    ''' units from UnidadeGestoraServico.
    ''' </summary>
    Public Function funConsultaFundamentoLegal(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '------------------------------------------------

        Dim wCodigo As String
        Dim relConsulta As clsContainer
        Dim UgsInScope As String
        Dim objUgs As GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
        Dim _lstUgsInScope As String = ""

        wCodigo = funRetornaValorInformado(enuCamposDoFiltro.enuTipoFundamentoLegal, True)

        If Me.UnidadeGestora = "" Then
            Me.UnidadeGestora = glbCdUgCriacao
        End If

        If Me.UnidadeGestora = "9999" Then
            _lstUgsInScope = objUgs.ObterListaTodasUGsAtivas(glbDatabaseMvtoODBC)
        Else
            _lstUgsInScope = Me.UnidadeGestora
        End If

        UgsInScope = _lstUgsInScope

        ' Browse only fills parCodigo. Both modes then reload the record, so a picked code is
        ' checked the same way as a typed one, and a missing record shows a message.
        If parConsulta Then

            If Not fugConsultaFundamentoLegal(UgsInScope, wCodigo, "", 0, parCodigo, 0, 0) Then
                Exit Function
            End If

        End If

        relConsulta = fugRetornaFundamentoLegal(UgsInScope, 0, parCodigo, wCodigo)

        If Not relConsulta.EOF Then
            parDescricao = relConsulta.FieldByName("DESCRICAO").AsString
        Else
            supSMsgBox("Fundamento Legal não cadastrado.", vbInformation + vbOKOnly)
            Exit Function
        End If

        funConsultaFundamentoLegal = True

        relConsulta = Nothing

    End Function

    ''' <summary>
    ''' Same browse and validate pattern as funConsultaTipoFundamentoLegal, using
    ''' fugConsultaTipoDotacao to pick and fugRetornaTipoDotacao to read the description.
    ''' </summary>
    Public Function funConsultaTipoDotacao(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '----------------------------

        Dim relTipoDotacao As New clsContainer
        Dim wTipoDotacao As Integer

        If parConsulta Then

            If fugConsultaTipoDotacao(wTipoDotacao) Then
                relTipoDotacao = fugRetornaTipoDotacao(wTipoDotacao, False)
                parDescricao = relTipoDotacao.FieldByName("Descricao").AsString
                parCodigo = wTipoDotacao
            Else             ' Se Encontrar, Carrega as informações caso contrário retorna sem carregas as informações
                Exit Function
            End If

        Else             '    Se parconsulta for falso = Exibir texto
            ' Validation sets True only when the code is found; otherwise it returns with no
            ' message.
            relTipoDotacao = fugRetornaTipoDotacao(parCodigo, False)
            If Not relTipoDotacao.EOF Then
                parDescricao = relTipoDotacao.FieldByName("Descricao").AsString

                funConsultaTipoDotacao = True
            End If
        End If

        relTipoDotacao = Nothing
    End Function

    ''' <summary>
    ''' Same pattern for deductions, picking with fugConsultaDeducaoReceita and reading with
    ''' fugRetornaDeducaoReceita; an unknown code returns False without a message.
    ''' </summary>
    Public Function funConsultaTipoDeducao(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '------------------------------

        Dim relTipoDeducao As New clsContainer
        Dim wTipoDeducao As Integer

        If parConsulta Then
            If fugConsultaDeducaoReceita(wTipoDeducao, 0) Then
                relTipoDeducao = fugRetornaDeducaoReceita(wTipoDeducao, False)
                parDescricao = relTipoDeducao.FieldByName("Descricao").AsString
                parCodigo = wTipoDeducao
            Else             ' Se Encontrar, Carrega as informações caso contrário retorna sem carregas as informações
                Exit Function
            End If
        Else
            relTipoDeducao = fugRetornaDeducaoReceita(parCodigo, False)
            If relTipoDeducao.EOF Then
                Exit Function
            Else
                parDescricao = relTipoDeducao.FieldByName("Descricao").AsString
            End If
        End If

        funConsultaTipoDeducao = True

        relTipoDeducao = Nothing
    End Function

    ''' <summary>
    ''' Same pattern over the segregação de massas plan, picking with
    ''' fugConsultaPlanoSegregacaoMassas and reading with fugRetornaPlanoSegregacaoMassas.
    ''' </summary>
    Public Function funConsultaSegregacaoMassas(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '-------------------------------------
        Dim relConsulta As New clsContainer
        Dim wSegregacao As Integer

        If parConsulta Then

            If fugConsultaPlanoSegregacaoMassas(wSegregacao, 0) Then
                relConsulta = fugRetornaPlanoSegregacaoMassas(wSegregacao, False)
                parDescricao = relConsulta.FieldByName("Descricao").AsString
                parCodigo = wSegregacao
            Else             ' Se Encontrar, Carrega as informações caso contrário retorna sem carregas as informações
                Exit Function
            End If
        Else             '    Se parconsulta for falso = Exibir texto
            relConsulta = fugRetornaPlanoSegregacaoMassas(parCodigo, False)
            If relConsulta.EOF Then
                Exit Function
            Else
                parDescricao = relConsulta.FieldByName("Descricao").AsString
            End If
        End If

        funConsultaSegregacaoMassas = True

        relConsulta = Nothing
    End Function

    ''' <summary>
    ''' Same pattern for regime previdenciário types: funConsultaRegimePrevidenciario picks the
    ''' code, and fugRetornaTipoRegimePrevidenciario supplies the description in both modes.
    ''' </summary>
    Public Function funConsultaTipoRegimePrevidenciario(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        '-----------------------------------------------------
        Dim relRegimePrevidenciario As New clsContainer
        Dim wRegimePrevidenciario As Integer

        If parConsulta Then
            If funConsultaRegimePrevidenciario(wRegimePrevidenciario, 0) Then
                relRegimePrevidenciario = fugRetornaTipoRegimePrevidenciario(wRegimePrevidenciario, False)
                parDescricao = relRegimePrevidenciario.FieldByName("Descricao").AsString
                parCodigo = wRegimePrevidenciario
            Else             ' Se Encontrar, Carrega as informações caso contrário retorna sem carregas as informações
                Exit Function
            End If
        Else             '    Se parconsulta for falso = Exibir texto
            relRegimePrevidenciario = fugRetornaTipoRegimePrevidenciario(parCodigo, False)
            If relRegimePrevidenciario.EOF Then
                Exit Function
            Else
                parDescricao = relRegimePrevidenciario.FieldByName("Descricao").AsString
            End If
        End If

        funConsultaTipoRegimePrevidenciario = True

        relRegimePrevidenciario = Nothing
    End Function

End Class
