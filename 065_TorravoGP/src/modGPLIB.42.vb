' Part of the shared module that starts the application and looks up names for codes.
' Inicializa_Modulo runs the startup in a fixed order: it builds the window title, runs the
' version and expiry checks, opens the company database, shows the main MDI window, applies the
' monthly-rollover guard and finally starts the eSocial extractor. The Leitura* functions all
' follow one pattern: they put a query into the shared glbSQL, open a read-only recordset, return
' one column of the first row (or a flag) and close it. LIB_PermiteLotacao decides whether the
' current user may work with a given person.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports GARMETIX.eSocial.eSocialFila
Imports GP.NovoModuloTemporario

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports System.Security.Cryptography

Imports GARMETIX.eSocial

Partial Module modGPLIB

    Public Sub Inicializa_Modulo()

        Dim hwndProcesso As Integer
        Dim strClassName As String

        ' The hourglass-style pointer set here is reset to 0 only at the end of the method, so
        ' every early Exit Sub below leaves it unchanged.
        VB6.Screen6.MousePointer = ERROR_BAD_FORMAT

        ' The title is a prefix chosen by executable name plus the text of glbCaption after its
        ' first "-". For example, "Sistema - Empresa X" becomes "GP - Gestão de Pessoal - Empresa
        ' X". If glbCaption has no "-", InStr returns 0, so Mid starts at position 1 and the whole
        ' caption is appended.
        Select Case UCase(App6.EXEName)
            Case "GPED"
                  SULibrary.glbSQL = "ED - Secretaria - Principal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
            Case "GPEDESC"
                  SULibrary.glbSQL = "ED - Escola - Principal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
            Case "GPEDCAD", "GPEDMOV"
                  SULibrary.glbSQL = "ED - Secretaria - Gestão Pessoal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
            Case "GPAB"
                  SULibrary.glbSQL = "AB - Principal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
            Case Else
                  SULibrary.glbSQL = "GP - Gestão de Pessoal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
        End Select

        strClassName = Nothing

        ' caption      ' class name
        hwndProcesso = FindWindow(strClassName, SULibrary.glbSQL)
        ' A non-zero handle means a top-level window with exactly this title is already open. In
        ' that case glbCaption gets the module prefix and LocModulo in front of it instead.
        If hwndProcesso Then

            If UCase(App6.EXEName) = "GPEDCAD" Or UCase(App6.EXEName) = "GPEDMOV" Then
                glbCaption = "ED - Secretaria - " & LocModulo & glbCaption
            ElseIf UCase(App6.EXEName) = "GPED" Or UCase(App6.EXEName) = "GPEDESC" Then
                glbCaption = "ED - " & LocModulo & glbCaption
            ElseIf UCase(App6.EXEName) = "GPAB" Then
                glbCaption = "AB - " & LocModulo & glbCaption
            Else
                glbCaption = "GP - " & LocModulo & glbCaption
            End If

        Else

            ' No window with that title was found. For the ED executables, the same title text is
            ' assigned again, but only when the caption does not contain "Teste".
            If UCase(App6.EXEName) = "GPED" And InStr(glbCaption, "Teste") = 0 Then


                SULibrary.glbSQL = "ED - Secretaria - Principal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))

            ElseIf UCase(App6.EXEName) = "GPEDESC" And InStr(glbCaption, "Teste") = 0 Then
                SULibrary.glbSQL = "ED - Escola - Principal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
            ElseIf (UCase(App6.EXEName) = "GPEDCAD" Or UCase(App6.EXEName) = "GPEDMOV") And InStr(glbCaption, "Teste") = 0 Then
                SULibrary.glbSQL = "ED - Secretaria - Gestão Pessoal - " & Trim(VB.Mid(glbCaption, VB.InStr(glbCaption, "-") + 1))
            End If

        End If

        'Teste de versão
        If ControleVersao() = False Then
            ApplicationExit6()
            Exit Sub
        End If

        'Verificação de data de expiração
        If supAtribuiDataExpiracao() = False Then
            SULibrary.glbDatabase.Close()
            Exit Sub
        End If

        Abre_DataBaseEmpresa()

        ' This release check needs glbCdEmpresa, so it can only run after Abre_DataBaseEmpresa.
        If ControleVersaoRelease(glbCdEmpresa) = False Then
            ApplicationExit6()
            Exit Sub
        End If

        ' The main organogram is read first because the lotação mask is looked up by that
        ' organogram's code.
        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
        GlbMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)

        'Inicializando o array de Filtro gráfico
        ReDim glbArrayFiltro(0)

        'MENU PRINCIPAL
        mdiPrincipal.Icon = My.Resources.gp
        ' The form is stored in glbGenericas before it is shown, so that the Update call below and
        ' other code can reach it through glbGenericas.MDI.
        glbGenericas.MDI = mdiPrincipal
        'Denifir o fundo da tela dependendo se é ambiente de homologação.
        DenifirFundoTelaHomologacao()

        'exibindo janela princial 
        mdiPrincipal.Show()
        glbGenericas.MDI.Update()

        'OK Senhas
        supOKSenha()

        ' Both values are read after supOKSenha. glbParametro decides below whether an interrupted
        ' monthly rollover blocks startup.
        glbNrUsuario = funUsuarioSistema()
        glbParametro = FunUsuariosAtivos()

        If locModuloSistema Then
            Tela_MontaButtonBar(mdiPrincipal.sbbButtonBar)
        End If


        ' A positive interruption count always stops the program when glbParametro is above 1.
        ' When glbParametro is 1 or less, only executables other than GP and GPFP are stopped, so
        ' GP and GPFP continue.
        If ViradaMensal_Ler_Interrupcao() > 0 Then

            If glbParametro > 1 Then

                SULibrary.supSMsgBox("Virada mensal em andamento. " & vbCr & "O programa será finalizado.", VBOKOnly + VBExclamation)
                ApplicationExit6()
                Exit Sub

            ElseIf UCase(App6.EXEName) <> "GP" And UCase(App6.EXEName) <> "GPFP" Then

                SULibrary.supSMsgBox("Virada mensal interrompida. " & vbCr & "A competência não foi atualizada.", VBOKOnly + VBExclamation)
                ApplicationExit6()
                Exit Sub

            End If

        End If

        ' GPFP calls ReiniciaViradaMensal on every start, whether or not an interruption was found
        ' above.
        If UCase(App6.EXEName) = "GPFP" Then

            ReiniciaViradaMensal()

        End If

        Dim persBarra As New SULibrary.clsPersonalizacaoBarraBotoes

        ' An empty locMenu skips the call. Otherwise the named menu entry is run on the main
        ' window's menu handle.
        If locMenu <> "" Then
            persBarra.ExecutaMenu(GetMenu(mdiPrincipal.hWnd), -1, locMenu)
        End If

        'Verificando se o eSocial está ativo para incializar Extrator de Eventos.
        If funHabilitaeSocial("Eventos", False) <> Nothing Then
            eSocialFila.InicializaConexaoExtrator()
        End If

        VB6.Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Both codes go through Val, so non-numeric text becomes 0, and "" is returned when no agency
    ''' matches.
    ''' </summary>
    Public Function LeituraAgencia(ByVal PBanco As String, ByVal PAgencia As String) As String

        Dim rsAgencia As VBLibrary.DAORecordset
        LeituraAgencia = ""

        glbSQL = "SELECT * FROM Agencia where NrBanco = " & Val(PBanco) & " And NrAgencia = " & Val(PAgencia)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsAgencia) = True Then
            If Not rsAgencia.EOF Then
                LeituraAgencia = rsAgencia("NmAgencia").Value
            End If
            rsAgencia.Close()
        End If

    End Function

    ''' <summary>
    ''' Looks up the bank name in the company database; returns "" when the query fails or finds no
    ''' row.
    ''' </summary>
    Public Function LeituraBanco(ByVal PBanco As String) As String
        Dim rsBanco As VBLibrary.DAORecordset
        LeituraBanco = ""

        glbSQL = "SELECT NmBanco FROM Banco where NrBanco = " & Val(PBanco)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsBanco) = True Then
            If Not rsBanco.EOF Then
                LeituraBanco = rsBanco("NmBanco").Value
            End If
            rsBanco.Close()
        End If

    End Function

    ''' <summary>
    ''' The function has no declared return type, so under Option Strict Off it returns Object. The
    ''' result holds either "" or the dsCargo value of the first matching row.
    ''' </summary>
    Public Function LeituraCargo(ByVal pCargo As String)

        Dim rsCargo As VBLibrary.DAORecordset
        LeituraCargo = ""

        glbSQL = "SELECT * FROM Cargo where CdCargo = " & Val(pCargo)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsCargo) = True Then
            If Not rsCargo.EOF Then
                LeituraCargo = rsCargo("dsCargo").Value
            End If
            rsCargo.Close()
        End If

    End Function

    ''' <summary>
    ''' The classification code is quoted with single quotes doubled, while the integration type
    ''' goes through Val. A match is tested with RecordCount instead of EOF.
    ''' </summary>
    Public Function LeituraClassificacaoContabil(ByVal PTipoIntegracao As String, ByVal PTipo As String)

        Dim rsCbo As VBLibrary.DAORecordset
        LeituraClassificacaoContabil = ""

        glbSQL = "SELECT * FROM TipoClassificacaoContabil where CdTipoClassificacao = '" & Replace(PTipo, "'", "''") & "'"
        glbSQL = glbSQL & " and cdTipoIntegracao =" & Val(PTipoIntegracao)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsCbo) = True Then
            If rsCbo.RecordCount > 0 Then
                LeituraClassificacaoContabil = rsCbo("dsTipoClassificacao").Value
            End If
            rsCbo.Close()
        End If

    End Function

    ''' <summary>
    ''' Like LeituraCargo, this returns Object, holding "" or the nmFilial of the first row.
    ''' </summary>
    Public Function LeituraFilial(ByVal PFilial As String)

        Dim rsFilial As VBLibrary.DAORecordset
        LeituraFilial = ""

        glbSQL = "SELECT * FROM Filial where CdFilial = " & Val(PFilial)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsFilial) = True Then
            If Not rsFilial.EOF Then
                LeituraFilial = rsFilial("nmFilial").Value
            End If
            rsFilial.Close()
        End If

    End Function

    Public Function LeituraLotacao(ByVal PLotacao As String, ByVal POrganograma As String) As String

        Dim rsLotacao As VBLibrary.DAORecordset
        Dim vMascara, vLotacao As String

        vMascara = ""
        ' The code is passed through supTiraMascara with an empty mask before the lookup, so the
        ' query matches cdLotacao in the form supTiraMascara returns rather than the raw
        ' parameter.
        vLotacao = supTiraMascara(PLotacao, vMascara)

        LeituraLotacao = ""

        glbSQL = "Select NmLotacao from Lotacao where CdOrganograma = " & Val(POrganograma) & " and cdLotacao = '" & Replace(vLotacao, "'", "''") & "'"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsLotacao) = True Then
            If Not rsLotacao.EOF Then
                LeituraLotacao = rsLotacao("nmLotacao").Value
            End If
            rsLotacao.Close()
        End If

    End Function

    ''' <summary>
    ''' This one and the municipality, account-type and dismissal-type lookups read glbDatabase with
    ''' the SULibrary ODBC and platform settings, not the company database.
    ''' </summary>
    Public Function LeituraMotivoAdmissao(ByVal pMotivo As String) As String

        Dim rsTipoAdmissao As VBLibrary.DAORecordset
        LeituraMotivoAdmissao = ""

        glbSQL = "SELECT DsAdmissao FROM TipoAdmissao where cdAdmissao = " & Val(pMotivo)

        If supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.SUSomenteLeitura, SULibrary.glbPlataforma, rsTipoAdmissao) = True Then
            If Not rsTipoAdmissao.EOF Then
                LeituraMotivoAdmissao = rsTipoAdmissao("DsAdmissao").Value
            End If
            rsTipoAdmissao.Close()
        End If

    End Function

    Public Function LeituraMunicipio(ByVal cdPais As String, ByVal cdUF As String, ByVal cdMunicipio As String) As String
        Dim rsMunicipio As VBLibrary.DAORecordset

        LeituraMunicipio = ""

        ' All three keys go through Val, so a missing UF or country becomes 0 and normally finds
        ' no row.
        glbSQL = "SELECT nmMunicipio FROM Municipio WHERE cdMunicipio = " & Val(cdMunicipio)
        glbSQL = glbSQL & " and cdUF = " & Val(cdUF)
        glbSQL = glbSQL & " and cdPais = " & Val(cdPais)

        If supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.SUSomenteLeitura, SULibrary.glbPlataforma, rsMunicipio) = True Then
            If Not rsMunicipio.EOF Then
                LeituraMunicipio = rsMunicipio("nmMunicipio").Value
            End If
            rsMunicipio.Close()
        End If

    End Function

    Public Function LeituraOrganograma(ByVal POrganograma As String) As String

        Dim rsOrganograma As VBLibrary.DAORecordset
        LeituraOrganograma = ""

        glbSQL = "SELECT * FROM Organograma where CdOrganograma = " & Val(POrganograma)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsOrganograma) = True Then
            If Not rsOrganograma.EOF Then
                LeituraOrganograma = rsOrganograma("dsOrganograma").Value
            End If
            rsOrganograma.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns Object holding True when a concession period with granted days overlaps the range
    ''' from PDtInicio to PdtFim; otherwise it holds False.
    ''' </summary>
    Public Function LeituraProgramacaoFerias(ByVal pcdMatricula As String, ByVal pSqContrato As Short, ByVal PDtInicio As String, ByVal PdtFim As String, Optional ByVal pAfastComcomitante As Boolean = False)

        Dim rsFerias As VBLibrary.DAORecordset

        LeituraProgramacaoFerias = False

        ' A range end that is not a date defaults to the day before one month after glbDtRef. For
        ' example, glbDtRef 03/01/2021 gives 04/01/2021, then 03/31/2021.
        If IsDate6(PdtFim) = False Then
            PdtFim = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", +1, glbDtRef))
        End If

        glbSQL = "SELECT *  FROM PeriodoConcessao "
        glbSQL = glbSQL & " WHERE PeriodoConcessao.CdMatricula =" & Val(pcdMatricula)
        glbSQL = glbSQL & "   AND PeriodoConcessao.SqContrato =" & pSqContrato & " AND (("

        'Solicitado pelo Cliente --> Quando a D.Fim das férias estiver em branco será considerado
        'Que a mesma está programada para o proximo mês, Assim devemos permitir a Alteração no mes seguinte. FB: 15779

        If PdtFim <> "00:00:00" Then
            glbSQL = glbSQL + "PeriodoConcessao.DtInicioConcessao <= #" & Format6(PdtFim, "mm/dd/yyyy") & "# AND "
        End If
        ' Dates are written as #mm/dd/yyyy# literals, so the format must stay month-first.
        glbSQL = glbSQL & "  PeriodoConcessao.DtFimConcessao >= #" & Format6(PDtInicio, "mm/dd/yyyy") & "# "

        ' The yyyy/mm/dd text compares in date order, so this branch applies only to range ends
        ' before 2021/11/01. It closes the first condition and adds a second one for periods
        ' flagged -1.
        If pAfastComcomitante And Format6(PdtFim, "yyyy/mm/dd") < "2021/11/01" Then
            glbSQL = glbSQL & " AND PeriodoConcessao.inTransitarIntegMesInicio <> -1)"  'Troca, retira

            'Dupla transição - transita a inicial e a final (CDES-I)
            glbSQL = glbSQL & "  OR (DATEADD(D, -(DAY(PeriodoConcessao.DtInicioConcessao)-1), PeriodoConcessao.DtInicioConcessao) <= #" & Format6(PdtFim, "mm/dd/yyyy") & "# "
            glbSQL = glbSQL & " AND DATEADD(D, nrDiasFeriasConcedidas-1, DATEADD(D, -(DAY(PeriodoConcessao.DtInicioConcessao)-1), PeriodoConcessao.DtInicioConcessao)) >= #" & Format6(PDtInicio, "mm/dd/yyyy") & "# "
            glbSQL = glbSQL & " AND inTransitarIntegMesInicio = -1"
        End If

        ' These two parentheses close either the plain "((" group or the inner group opened by the
        ' OR branch, so both SQL shapes stay balanced.
        glbSQL = glbSQL & "))"
        glbSQL = glbSQL & " and PERIODOCONCESSAO.NRDIASFERIASCONCEDIDAS > 0 "
        glbSQL = glbSQL & " ORDER BY DtInicioConcessao"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma, rsFerias) = True Then

            ' Only the earliest matching period is checked, because of the ORDER BY.
            If Not rsFerias.EOF Then
                If IsDate6(rsFerias("DtInterrupcao").Value) Then
                    ' An interrupted period counts only if the range starts before DtInterrupcao
                    ' and the interruption did not fall on the concession's first day.
                    If Not (Format6(PDtInicio, "yyyy/mm/dd") >= Format6(rsFerias("DtInterrupcao").Value, "yyyy/mm/dd") Or (Format6(rsFerias("dtInicioConcessao").Value, "yyyy/mm/dd") = Format6(rsFerias("DtInterrupcao").Value, "yyyy/mm/dd"))) Then
                        LeituraProgramacaoFerias = True
                    End If
                Else
                    LeituraProgramacaoFerias = True
                End If
            End If
            rsFerias.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns "" or the description of the account type whose code is Val(PTipoConta).
    ''' </summary>
    Public Function LeituraTipoContaCorrente(ByVal PTipoConta As String) As String

        Dim rsconta As VBLibrary.DAORecordset
        LeituraTipoContaCorrente = ""

        glbSQL = "SELECT dsTipoContaCorrente FROM TipoContaCorrente where CdTipoContaCorrente = " & Val(PTipoConta)

        If supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.SUSomenteLeitura, SULibrary.glbPlataforma, rsconta) = True Then
            If Not rsconta.EOF Then
                LeituraTipoContaCorrente = rsconta("dsTipoContaCorrente").Value
            End If
            rsconta.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns "" or DsDesligamento for the dismissal code after Val.
    ''' </summary>
    Public Function LeituraTipoDesligamento(ByVal PTipo As String) As String

        Dim rsTipoDesligamento As VBLibrary.DAORecordset
        LeituraTipoDesligamento = ""

        glbSQL = "SELECT * FROM TipoDesligamento where CdDesligamento = " & Val(PTipo)

        If supCreateRecordset(glbSQL, 0, glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.SUSomenteLeitura, SULibrary.glbPlataforma, rsTipoDesligamento) = True Then
            If Not rsTipoDesligamento.EOF Then
                LeituraTipoDesligamento = rsTipoDesligamento("DsDesligamento").Value
            End If
            rsTipoDesligamento.Close()
        End If

    End Function

    ''' <summary>
    ''' The result is a Short, where False is 0 and True is -1. A user who is neither local nor a
    ''' functional-indicator user gets -1 at once, so no query is run.
    ''' </summary>
    Public Function LIB_PermiteLotacao(ByVal PcdPessoa As String, Optional ByVal PUnion As Boolean = True, Optional ByVal PMatricula As Integer = 0, Optional ByVal PContrato As Short = 0) As Short
        LIB_PermiteLotacao = False

        If LIB_UsuarioLocal() = False And LIB_UsuarioIndicadorFuncional(glbCdUsuario) = False Then
            LIB_PermiteLotacao = -1
            Exit Function
        End If

        If PUnion = True Then

            ' The first part lists the person's employee rows that pass the permission clause. The
            ' second part lists every person with no Funcionario row, not limited to PcdPessoa.
            glbSQL = "SELECT Pessoa.cdPessoa "
            glbSQL = glbSQL & "  FROM Pessoa"
            glbSQL = glbSQL & " INNER JOIN Funcionario ON Funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   AND Pessoa.cdPessoa = " & Val(PcdPessoa)

            glbSQL = glbSQL & " UNION "

            glbSQL = glbSQL & "SELECT Pessoa.cdPessoa "
            glbSQL = glbSQL & "  FROM Pessoa"
            glbSQL = glbSQL & "  LEFT JOIN Funcionario ON Funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & " WHERE Funcionario.cdPessoa is NULL"

        Else
            ' Without the UNION, the specific matrícula and contract must pass the permission
            ' clause.
            glbSQL = "SELECT Pessoa.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato "
            glbSQL = glbSQL & "  FROM Pessoa"
            glbSQL = glbSQL & " INNER JOIN Funcionario ON Funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = " & Val(PcdPessoa)
            glbSQL = glbSQL & "   AND Funcionario.cdMatricula = " & PMatricula
            glbSQL = glbSQL & "   AND Funcionario.sqContrato = " & PContrato
        End If

        ' No recordset variable is passed, and the rows are read from the shared glbSnapShot.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSomenteLeitura, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                If PUnion = True Then
                    ' The loop is needed because the UNION can return other persons. The
                    ' comparison with the string PcdPessoa relies on Option Strict Off conversion.
                    While glbSnapShot.EOF = False
                        If glbSnapShot("cdPessoa").Value = PcdPessoa Then
                            LIB_PermiteLotacao = True
                            glbSnapShot.Close()
                            Exit Function
                        End If
                        glbSnapShot.MoveNext()
                    End While
                Else
                    LIB_PermiteLotacao = True
                    glbSnapShot.Close()
                    Exit Function
                End If
            End If
            ' Reached when no row matched. The recordset is closed and the initial False (0) is
            ' returned.
            glbSnapShot.Close()
        End If

    End Function

End Module
