' General helpers for the application's modules. The version gate checks the executable against
' the database versions, the exercise year and the integration tables before data is used. The
' recordset wrapper handles the web platform itself and passes every other platform on unchanged.
' Module and system names and launching of the module executables all go through
' sugRetornaDadosModulo. The rest splits and rebuilds dotted nature codes, lists management units
' and toggles form controls. Shared state is the global databases, glbExercicio and the globals
' glbSnapShot, glbTable and glbUFPrefeitura.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VisualBasic6_Support

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Returns True only when every check passes. On failure it shows a message box in interactive
    ''' sessions and otherwise throws, so in a service the False result is never reached. parVersao
    ''' is ByRef and receives the version stored in ParametrosMovimento, even when a later check
    ''' fails.
    ''' </summary>
    Public Function fugPodeAcessarVersao(ByRef parVersao As Integer, ByVal parVerificaVersaoAtual As Boolean, Optional ByVal parPermiteViolacaoDeIntegridade As Boolean = False) As Boolean

        Dim bdpag As Integer, bdpag_desp As Integer, bdpatrib As Integer, bdpempen As Integer, bdpcatemp As Integer
        ' subRetornaVersao fills the five per-base versions by reference. The lines below reduce
        ' them, together with supRetornaVersao, to the lowest value.
        Call subRetornaVersao(bdpag, bdpatrib, bdpempen, bdpcatemp, bdpag_desp)
        Dim bdMenorVersao As Integer = supRetornaVersao()

        If bdMenorVersao > bdpag Then bdMenorVersao = bdpag
        If bdMenorVersao > bdpag_desp Then bdMenorVersao = bdpag_desp
        If bdMenorVersao > bdpatrib Then bdMenorVersao = bdpatrib
        If bdMenorVersao > bdpcatemp Then bdMenorVersao = bdpcatemp
        If bdMenorVersao > bdpempen Then bdMenorVersao = bdpempen

        ' Access is refused only when even the lowest base version is above the executable
        ' constant. If one base equals 05_22_01_00 and another is newer, the minimum equals the
        ' constant and the check passes.
        If 05_22_01_00 < bdMenorVersao Then
            If Environment.UserInteractive Then
                Call supSMsgBox("A Versão do Programa é inferior a do Banco de Dados!", vbInformation)
            Else
                Throw New Exception("A Versão do Programa é inferior a do Banco de Dados!")
            End If
            fugPodeAcessarVersao = False
            Exit Function
        End If

        ' glbUFPrefeitura is loaded before the remaining checks, so it is set even when the
        ' function later returns False.
        glbUFPrefeitura = supValorSQL("SELECT sgUFPrefeitura FROM Parametros", 512, glbDataBaseCPODBC, "sgUFPrefeitura", "")

        'RETORNA PARA A VARIÁVEL PASSADA A VERSÃO DO SISTEMA QUE ESTÁ NO ARQUIVO
        parVersao = supValorSQL("SELECT nrVersaoSistema from ParametrosMovimento", 512, glbDatabaseMvtoODBC, "nrVersaoSistema", 0)

        '---------------------------------------------
        'PODE ACESSAR OS ARQUIVOS DE VERSÕES INFERIORES
        'À VERSÃO ATUAL DO EXECUTÁVEL SEM ATUALIZÁ-LOS.
        '---------------------------------------------
        'Assim pode ser utilizado para utilizar os arquivos de versões anteriores
        'pararodar procedimentos de migração dos dados para as novas versões. Ex.CPVersao.

        'ERROS
        If glbExercicio < 2013 Then
            ' The checks run in a fixed order: exercise year, then the minimum database version,
            ' then the exact match, then the integration data. Only the first failure is reported.
            If Environment.UserInteractive Then
                Call supSMsgBox("ATENÇÃO!!! Esta versão está disponível para acesso somente para bases de dados a partir do exercício de 2013!", vbInformation)
            Else
                Throw New Exception("ATENÇÃO!!! Esta versão está disponível para acesso somente para bases de dados a partir do exercício de 2013!")
            End If
            fugPodeAcessarVersao = False
            Exit Function
        ElseIf parVersao < 05_13_01_00 Then
            If Environment.UserInteractive Then
                Call supSMsgBox("ATENÇÃO!!! A versão da base de dados é anterior a versão " & supEditaMascara(5130100, "###.##.##"), vbInformation)
            Else
                Throw New Exception("ATENÇÃO!!! A versão da base de dados é anterior a versão " & supEditaMascara(5130100, "###.##.##"))
            End If
            fugPodeAcessarVersao = False
            Exit Function
        ElseIf parVerificaVersaoAtual And parVersao <> 05_22_01_00 Then
            If Environment.UserInteractive Then
                Call supSMsgBox("O Banco de Dados está na versão " & supEditaMascara(parVersao, "###.##.##") & ", a versão do executável é " _
                & supEditaMascara(05_22_01_00, "###.##.##") & "!" & Chr(13) _
                & "Entre no sistema pelo GARMETIX CP ou GARMETIX PL para atualizar a versão.", vbExclamation)
            Else
                Throw New Exception("O Banco de Dados está na versão " & supEditaMascara(parVersao, "###.##.##") & ", a versão do executável é " _
                & supEditaMascara(05_22_01_00, "###.##.##") & "!" & Chr(13) _
                & "Entre no sistema pelo GARMETIX CP ou GARMETIX PL para atualizar a versão.")
            End If
            fugPodeAcessarVersao = False
            Exit Function
        Else
            ' For exercises after 2013 whose database predates 05_14_01_00, PPACategoriaEmpenho
            ' must be readable and hold at least one row. This shows that the 2013 exercise was
            ' updated first.
            If glbExercicio > 2013 And parVersao < 05_14_01_00 Then
                Dim rd_par As DAORecordset
                ' "TOP 1 1" only tests whether a row exists. Failing to open the query and getting
                ' an empty result both lead to the same refusal.
                If Not supCreateRecordset("SELECT TOP 1 1 FROM PPACategoriaEmpenho", 128, Nothing, glbDataBasePAODBC, VP_SNAPSHOT, 2, rd_par) Then
                    If Environment.UserInteractive Then
                        Call supSMsgBox("É necessário atualizar o exercício de 2013 para posteriormente acessar o exercício de 2014." & vbNewLine _
                                        & vbNewLine _
                                        & "Favor executar o GARMETIX CP/PL ou ST no exercício de 2013.", vbInformation)
                    Else
                        Throw New Exception("É necessário atualizar o exercício de 2013 para posteriormente acessar o exercício de 2014." & vbNewLine _
                                        & vbNewLine _
                                        & "Favor executar o GARMETIX CP/PL ou ST no exercício de 2013.")
                    End If
                    fugPodeAcessarVersao = False
                    Exit Function
                Else
                    If rd_par.EOF Then
                        If Environment.UserInteractive Then
                            Call supSMsgBox("É necessário atualizar o exercício de 2013 para posteriormente acessar o exercício de 2014." & vbNewLine _
                                            & vbNewLine _
                                            & "Favor executar o GARMETIX CP/PL ou ST no exercício de 2013.", vbInformation)
                        Else
                            Throw New Exception("É necessário atualizar o exercício de 2013 para posteriormente acessar o exercício de 2014." & vbNewLine _
                                            & vbNewLine _
                                            & "Favor executar o GARMETIX CP/PL ou ST no exercício de 2013.")
                        End If
                        rd_par.Close()
                        fugPodeAcessarVersao = False
                        Exit Function
                    End If
                End If
            End If
            'Verifica se a permissão para executar versões anteriores está ativa.

            If parVerificaVersaoAtual Then
                ' The release check runs only together with the exact-version check. It receives
                ' the caller's flag on whether integrity violations are tolerated.
                If Not fugVerificaRelease(True, parPermiteViolacaoDeIntegridade) Then
                    fugPodeAcessarVersao = False
                    Exit Function
                End If
            End If

        End If
        fugPodeAcessarVersao = True

    End Function
    ''' <summary>
    ''' On the web platform the recordset is built here. Every other platform delegates with the
    ''' same arguments to supCreateRecordset. The result is True on success and False (the default)
    ''' on any early exit.
    ''' </summary>
    Public Function fugCreateRecordset(ByVal parSQL As String _
                            , Optional ByVal parParametros As Short = 0 _
                            , Optional ByVal parDataBase As DAODatabase = Nothing _
                            , Optional ByVal parDatabaseODBC As DAODatabase = Nothing _
                            , Optional ByVal parRecordset As Short = 4 _
                            , Optional ByVal parPlataforma As Short = 0 _
                            , Optional ByRef parVariavelRecordSet As DAORecordset = Nothing) As Boolean

        If parPlataforma = AMBIENTE_WEB Then

            Dim database As DAODatabase

            ' When both are supplied, the DAO database wins over the ODBC one.
            If Not parDataBase Is Nothing Then database = parDataBase _
            Else If Not parDatabaseODBC Is Nothing Then database = parDatabaseODBC

            ' Only the low seven option bits are passed on. For example 129 becomes 1 and 512
            ' becomes 0.
            Dim supParametros As Short = 127 And parParametros
            ' From here errors do not raise. Close calls on recordsets that may not be open simply
            ' reset Err, and any later error is caught by the Err.Number test after the Select.
            On Error Resume Next

            Dim rdSnapshot As DAORecordset = Nothing
            Select Case parRecordset
                Case VP_SNAPSHOT
                    'Verifica o snapshot usado no momento
                    If IsMissing6(parVariavelRecordSet) Then
                        ' Without a caller variable, the shared glbSnapShot is closed and
                        ' replaced. With one, the caller's recordset is closed and replaced
                        ' instead.
                        glbSnapShot.Close()
                        Err.Number = 0
                    Else
                        parVariavelRecordSet.Close()
                        Err.Number = 0
                    End If
                    Call supCreateSnapshot(database, parSQL, supParametros, rdSnapshot)
                    ' If supCreateSnapshot gives no recordset, the function returns False and the
                    ' target variable keeps its closed recordset.
                    If rdSnapshot Is Nothing Then
                        Exit Function
                    Else
                        If IsMissing6(parVariavelRecordSet) Then
                            glbSnapShot = rdSnapshot
                        Else
                            parVariavelRecordSet = rdSnapshot
                        End If
                    End If
                Case VP_FORWARD_ONLY
                    ' The forward-only option runs the SQL as an action query with dbFailOnError
                    ' and produces no recordset.
                    Call database.Execute(parSQL, DAOEnums.RecordsetOptionEnum.dbFailOnError)
                Case VP_DYNASET
                    glbTable.Close()
                    Err.Number = 0
                    ' This option always replaces the shared glbTable.
                    glbTable = database.OpenRecordset(parSQL, DAOEnums.RecordsetTypeEnum.dbOpenTable, supParametros, Nothing)
                Case Else
                    Call supSMsgBox("Parametro da rotina de criação de recordset inválido.", vbExclamation)
                    Exit Function
            End Select
            ' Any error left after the Select makes the function return False.
            If Err.Number > 0 Then Exit Function

            Return True

        Else

            Return supCreateRecordset(parSQL _
                            , parParametros _
                            , parDataBase _
                            , parDatabaseODBC _
                            , parRecordset _
                            , parPlataforma _
                            , parVariavelRecordSet)

        End If

    End Function
    Public Function fugGeraGUID() As String

        ' GUID creation is fully delegated to the shared financial utility.
        Return GARMETIX.Financeira.Utils.FuncoesGerais.fugGerarGUID()

    End Function
    ''' <summary>
    ''' Engineering works and personnel categories always return False without a query. Other
    ''' categories return True only when the matching ParametrosMovimento flag equals 2. The flag is
    ''' idLiquidacaoVPDSuprimento for daily allowances and advances, idLiquidacaoVPDViagens for
    ''' travel and idLiquidacaoVPDDemaisRecursos for everything else.
    ''' </summary>
    Public Function fugCategoriaEmpenhoConsideraVPDLiquidacao(ByVal parCategoriaEmpenho As Short) As Boolean

        Select Case parCategoriaEmpenho
            Case catEMPENHO_OBRAS_SERVICOS_ENGENHARIA, catEMPENHO_PESSOAL_ENCARGOS
                Return False
            Case Else
                Dim rdPARMOVIMENTO As DAORecordset
                ' Only the current (first) row of ParametrosMovimento is read. If the query cannot
                ' be opened the result is False.
                If supCreateRecordset("SELECT idLiquidacaoVPDSuprimento, idLiquidacaoVPDViagens, idLiquidacaoVPDDemaisRecursos" _
                                 & " FROM ParametrosMovimento", 0, _
                                 glbDatabaseMvto, _
                                 glbDatabaseMvtoODBC, _
                                 VP_SNAPSHOT, _
                                 glbPlataforma, rdPARMOVIMENTO) Then

                    Select Case parCategoriaEmpenho
                        Case catEMPENHO_DIARIAS_ADIANTAMENTOS
                            If rdPARMOVIMENTO.Fields("idLiquidacaoVPDSuprimento").Value = 2 Then
                                fugCategoriaEmpenhoConsideraVPDLiquidacao = True
                            Else
                                fugCategoriaEmpenhoConsideraVPDLiquidacao = False
                            End If
                        Case catEMPENHO_VIAGENS_HOSPEDAGEM
                            If rdPARMOVIMENTO.Fields("idLiquidacaoVPDViagens").Value = 2 Then
                                fugCategoriaEmpenhoConsideraVPDLiquidacao = True
                            Else
                                fugCategoriaEmpenhoConsideraVPDLiquidacao = False
                            End If
                        Case Else
                            If rdPARMOVIMENTO.Fields("idLiquidacaoVPDDemaisRecursos").Value = 2 Then
                                fugCategoriaEmpenhoConsideraVPDLiquidacao = True
                            Else
                                fugCategoriaEmpenhoConsideraVPDLiquidacao = False
                            End If
                    End Select
                    rdPARMOVIMENTO.Close()
                Else
                    fugCategoriaEmpenhoConsideraVPDLiquidacao = False
                End If

        End Select

    End Function

    ''' <summary>
    ''' The entry name is matched case-insensitively, and the window title is written straight into
    ''' the function result through sugRetornaDadosModulo's ByRef parameter. An unrecognised name
    ''' leaves mModulo at its default value.
    ''' </summary>
    Public Function funRetornaNomeMDIPrincipal(ByVal parSistemaEntrada As String) As String
        Dim mModulo As enumModulo
        ' Client data is loaded before the title is built, because the title includes the
        ' municipality name from glbnmPrefeitura.
        Call sugCarregaDadosCliente()
        Select Case UCase(parSistemaEntrada)
            Case "CPCETIL" : mModulo = enumModulo.MODULO_CPWIN
            Case "ORCETIL" : mModulo = enumModulo.MODULO_ORCETIL
            Case "IACETIL" : mModulo = enumModulo.MODULO_IAWIN
            Case "STCETIL" : mModulo = enumModulo.MODULO_STWIN
            Case "RFCETIL" : mModulo = enumModulo.MODULO_RFFIW
            Case "CPADM" : mModulo = enumModulo.MODULO_CPWINADM
            Case "ADMDESPESAS" : mModulo = enumModulo.MODULO_ADM_DESPESA
        End Select
        Call sugRetornaDadosModulo(mModulo, funRetornaNomeMDIPrincipal)
    End Function


    ''' <summary>
    ''' The executable name comes from sugRetornaDadosModulo. In development mode it is looked up in
    ''' a fixed folder, otherwise next to the running application.
    ''' </summary>
    Public Sub sugAbreModuloSistema(ByVal parModulo As enumModulo)

        Dim mNomeExecutavel As String = ""
        Dim parMensagem As String = ""
        Call sugRetornaDadosModulo(parModulo, parMensagem, mNomeExecutavel)
        Dim caminho As String
        If fugModoDesenvolvimento() Then
            caminho = "C:\TORRAVO\CPNBCASP\"
        Else
            caminho = App6.Path & "\"
        End If
        ' The launched module receives the directory and exercise year as one argument delimited
        ' by "@", in the form "@directory@year@". The title from sugRetornaDadosModulo is passed
        ' as the message.
        Call supChamaModulo(caminho & mNomeExecutavel, parMensagem, "@" & glbCaminhoDiretorio & "@" & CStr(glbExercicio) & "@")
    End Sub
    Public Function fugRetornaNomeSistema(parSistema As enumSistema) As String
        Select Case parSistema
            Case enumSistema.TORRAVO_CP : Return "GARMETIX CP"
            Case enumSistema.TORRAVO_PL : Return "GARMETIX PL"
            Case enumSistema.TORRAVO_IA : Return "GARMETIX IA"
            Case enumSistema.TORRAVO_ST : Return "GARMETIX ST"
            Case enumSistema.TORRAVO_RF : Return "GARMETIX RF"
            Case enumSistema.TORRAVO_AD : Return "GARMETIX AD"
            ' Unknown systems give an empty string rather than an error.
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the module title and executable file name through ByRef parameters. An empty
    ''' municipality name defaults to the trimmed glbnmPrefeitura, and exercise 0 defaults to
    ''' glbExercicio.
    ''' </summary>
    Public Sub sugRetornaDadosModulo(ByVal parModulo As enumModulo, ByRef parNomeModulo As String, Optional ByRef parNomeExecutavel As String = "", Optional parnmPrefeitura As String = "", Optional ByVal parExercicio As Short = 0)
        If parnmPrefeitura = "" Then
            'Nome da prefeitura
            parnmPrefeitura = Trim(glbnmPrefeitura)
        End If

        If parExercicio = 0 Then
            parExercicio = glbExercicio
        End If

        ' A module not listed leaves both ByRef values as the caller passed them. MODULO_CPWIN7
        ' empties the title, so the text appended below starts with " - ".
        Select Case parModulo
            Case enumModulo.MODULO_CPWIN
                parNomeModulo = "CP - Principal"
                parNomeExecutavel = "CPCETIL.EXE"
            Case enumModulo.MODULO_CPWIN7
                parNomeModulo = ""
                parNomeExecutavel = "CPCETIL7.EXE"
            Case enumModulo.MODULO_ORCETIL
                parNomeModulo = "PL - Principal"
                parNomeExecutavel = "ORCETIL.EXE"
            Case enumModulo.MODULO_PLLDO
                parNomeModulo = "PL - LDO"
                parNomeExecutavel = "PLLDO.EXE"
            Case enumModulo.MODULO_PLLOA
                parNomeModulo = "PL - LOA"
                parNomeExecutavel = "PLLOA.EXE"
            Case enumModulo.MODULO_PLPPA
                parNomeModulo = "PL - PPA"
                parNomeExecutavel = "PLPPA.EXE"
            Case enumModulo.MODULO_IAWIN
                parNomeModulo = "IA - Principal"
                parNomeExecutavel = "IACETIL.EXE"
            Case enumModulo.MODULO_STWIN
                parNomeModulo = "ST - Principal"
                parNomeExecutavel = "STCETIL.EXE"
            Case enumModulo.MODULO_RFFIW
                parNomeModulo = "RF - Lei de Responsabilidade Fiscal"
                parNomeExecutavel = "RFCETIL.EXE"
            Case enumModulo.MODULO_CPWINADM
                parNomeModulo = "CPADM"
                parNomeExecutavel = "CPADM.EXE"
            Case enumModulo.MODULO_ADM_DESPESA
                parNomeModulo = "Administração de Despesas"
                parNomeExecutavel = "CP.Adm.Despesa.exe"
            Case enumModulo.MODULO_ATUALIZACAO_EXERCICIOS
                parNomeModulo = "Atualização de Exercícios"
                parNomeExecutavel = "CPVersao.exe"

        End Select
        ' For MODULO_STWIN and municipality "X", the title becomes "ST - Principal - X", followed
        ' by " - Exercício: " and the year. The IA module is the only one without the year.
        parNomeModulo = parNomeModulo & " - " & parnmPrefeitura

        If parModulo <> enumModulo.MODULO_IAWIN Then
            parNomeModulo = parNomeModulo & " - Exercício: " & CStr(parExercicio)
        End If
    End Sub
    Public Function fugRetornaCdNaturezaReceitaDespesaAteNivel(ByVal parCdNatureza As String, ByVal parNivel As Short, Optional ByVal parCompletaComZero As Boolean = True) As String
        Dim LocalNatureza As String = ""
        Dim quebra() As String

        quebra = Split6(parCdNatureza, ".", -1, CompareMethod.Binary)
        For cont As Short = 0 To UBound6(quebra, 1)
            ' Without completion, the loop stops at the first segment past the level.
            If cont + 1 > parNivel And parCompletaComZero = False Then
                Exit For
            End If
            If (cont + 1) <= parNivel Then
                LocalNatureza = LocalNatureza + quebra(cont)
            Else
                LocalNatureza = LocalNatureza + String6(Len6(quebra(cont)), "0")
            End If
            ' With completion, every segment but the last gets a trailing dot. Without it, only
            ' segments before the last kept level do, so no trailing dot is left.
            If (parCompletaComZero = False And cont + 1 < parNivel) Or (parCompletaComZero = True And cont < UBound6(quebra, 1)) Then
                LocalNatureza = LocalNatureza + "."
            End If
        Next
        fugRetornaCdNaturezaReceitaDespesaAteNivel = LocalNatureza
    End Function

    Public Function fugRetornaCdNivelContabilAteNivel(ByVal parCdNivel As String, ByVal parNivel As Short, Optional ByVal parCompletaComZero As Boolean = True) As String
        ' Level codes of the accounting plan use the same dotted layout, so this is a direct call
        ' with the same arguments.
        Return fugRetornaCdNaturezaReceitaDespesaAteNivel(parCdNatureza:=parCdNivel, parNivel:=parNivel, parCompletaComZero:=parCompletaComZero)
    End Function

    Public Function fugRetornaQtdNiveisNatureza(ByVal parCdNaturezaReceitaDespesa As String) As Short

        Dim mCont As Short
        Dim L_Cod() As String

        fugRetornaQtdNiveisNatureza = 0
        L_Cod = Split6(parCdNaturezaReceitaDespesa, ".", -1, CompareMethod.Binary)
        For mCont = UBound6(L_Cod, 1) To 0 Step -1
            If Val(L_Cod(mCont)) <> 0 Then
                Return mCont + 1
            End If
        Next

    End Function

    Public Function fugRetiraMascaraCdNaturezaAteNivel(ByVal parCdNatureza As String, ByVal parNivel As Short) As String
        Dim LocalNatureza As String = ""
        Dim quebra() As String

        quebra = Split6(parCdNatureza, ".", -1, CompareMethod.Binary)
        For cont As Short = 0 To UBound6(quebra, 1)
            If (cont + 1) <= parNivel Then
                LocalNatureza = LocalNatureza + quebra(cont)
            Else
                LocalNatureza = LocalNatureza + "." + quebra(cont)
            End If
        Next
        fugRetiraMascaraCdNaturezaAteNivel = LocalNatureza
    End Function

    ''' <summary>
    ''' Replaces the segment at position parNivel, counting from 1, and keeps every other segment
    ''' and all dots. A level outside the code returns it unchanged.
    ''' </summary>
    Public Function fugTrocaNivelCdNaturezaReceitaDespesa(ByVal parCdNatureza As String, ByVal parNivel As Short, ByRef parAlteraPara As String) As String

        Dim LocalNatureza As String = ""
        Dim quebra() As String

        quebra = Split6(parCdNatureza, ".", -1, CompareMethod.Binary)
        For cont As Short = 0 To UBound6(quebra, 1)
            If (cont + 1) = parNivel Then
                If Len6(quebra(cont)) > Len6(parAlteraPara) Then
                    parAlteraPara = String6(Len6(quebra(cont)) - Len6(parAlteraPara), "0") + parAlteraPara
                End If
                LocalNatureza = LocalNatureza + parAlteraPara
            Else
                LocalNatureza = LocalNatureza + quebra(cont)
            End If
            If cont < UBound6(quebra, 1) Then
                LocalNatureza = LocalNatureza + "."
            End If
        Next
        fugTrocaNivelCdNaturezaReceitaDespesa = LocalNatureza

    End Function

    Public Sub supFechaForm2(ByVal parForm As VB6Form)
        parForm.Close()
    End Sub

    Public Function fugRetornaUGConsolidada() As String
        ' Both flags default to False, giving a bare list restricted to centralised units.
        Return fugRetornaUGConsolidada(False, False)
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of management-unit codes below 8000, optionally in
    ''' parentheses, such as "(1,2)". If the query fails the result is "". An empty result set gives
    ''' "" or "()".
    ''' </summary>
    Public Function fugRetornaUGConsolidada(ByVal parRetornaComParenteses As Boolean, ByVal parConsideraDescentralizada As Boolean) As String
        Dim rdUG As DAORecordset
        Dim CdUG As String = ""

        Dim mSql As String = "SELECT cdUnidadeGestora FROM UnidadeGestora"
        mSql = mSql & " WHERE cdUnidadeGestora < 8000"
        ' For databases that are not single and centralised, only the unit in glbCdUgCriacao is
        ' listed. In a single centralised database, units with idFormaContabilizacao other than 1
        ' are left out unless parConsideraDescentralizada is set.
        If glbParametroDTO.idFormaContabilizacao <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.UnicoCentralizado Then
            mSql = mSql & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
        Else
            If parConsideraDescentralizada = False Then
                mSql = mSql & " AND idFormaContabilizacao = 1"
            End If
        End If
        If supConsultaSQL(mSql, 512, glbDatabaseMvtoODBC, rdUG) Then
            CdUG = ""
            While Not rdUG.EOF
                If Trim(CdUG) <> "" Then
                    CdUG = CdUG & ","
                End If
                CdUG = CdUG & rdUG("cdUnidadeGestora").Value
                rdUG.MoveNext()
            End While
            rdUG.Close()
            If parRetornaComParenteses Then
                fugRetornaUGConsolidada = "(" & CdUG & ")"
            Else
                fugRetornaUGConsolidada = CdUG
            End If
        Else
            fugRetornaUGConsolidada = ""
        End If
    End Function

    Public Function fugRetornaDescricaoSistema() As String
        Select Case SISTEMA_ENTRADA
            Case "CPcetil"
                ' The CP entry point reports itself as the fiscal responsibility system when the
                ' integration system is "CPlrf".
                If glbSistemaIntegracao = "CPlrf" Then
                    Return "RF - Responsabilidade Fiscal"
                Else
                    Return "CP - Contabilidade Pública"
                End If
            Case "STcetil"
                Return "ST - Tesouraria"
            Case "ORcetil"
                Return "PL - Planejamento e Orçamento"
            Case "IAcetil"
                Return "IA - Informações Automatizadas"
            Case Else
                Return "Sistema não identificado"
        End Select
    End Function

    ''' <summary>
    ''' Only text boxes, masked boxes, combo boxes and labels are changed, compared by upper-cased
    ''' type name. Every other control keeps its state.
    ''' </summary>
    Public Sub SugHabilidaDesabilitaCampos(ByVal parForm As VB6Form, ByVal parHabilita As Boolean)

        Dim item As Object = Nothing

        For Each item In parForm.Controls6
            Select Case UCase(TypeName6(item))
                Case "TEXTBOX", "MASKEDBOX", "OCXMASK", "COMBOBOX", "LABEL"
                    item.Enabled = parHabilita
            End Select

        Next

    End Sub

    ''' <summary>
    ''' This overload calls the full version with a local message variable, whose text is then
    ''' dropped.
    ''' </summary>
    Public Function fugVerificaUltimoMovimento(ByVal parCdUnidadeGestora As Integer, ByVal parDtAnoEmissao As Integer, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubEmpenho As Short, ByVal paridEmpenho As Short, ByVal pardtMovimento As Date, ByVal parCondicao As String, ByVal parMostraMensagem As Boolean) As Boolean
        Dim parMsg As String
        Return fugVerificaUltimoMovimento(parCdUnidadeGestora, parDtAnoEmissao, parnrEmpenho, parnrSequenciaSubEmpenho, paridEmpenho, pardtMovimento, parCondicao, parMostraMensagem, parMsg)
    End Function

End Module
