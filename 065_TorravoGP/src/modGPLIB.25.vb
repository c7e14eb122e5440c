Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Runtime.InteropServices
Imports GP.Dominio
Imports GP.DAO
Imports GP.Calculo
Imports GP.Toast
Imports System.Data.SqlClient
Imports GP.Global

Partial Public Module modGPLIB

#Region "IniciarCalculo botões"

#End Region

#Region "AtualizaSQL"


#End Region

#Region "Calcula modulo"
    ' Calcular Digito Verificador Módulo 10
    Public Function CalculaDigitoModulo10(ByVal pNumero As String, ByVal PPesos As String, PResto As Object, ByVal pDeveDarErro As Short) As Short
        '        =============================================================================================================================================================
        '            Procedimento:   Calcula o Digito de um numero pelo modulo 10 (de acordo com o livro Modulo 10 - Ile Editora, pag 77).
        '                            O ultimo digito do numero passado corresponde ao digito calculado.
        '            Parametros:     Numero - do qual eh calculado o digito
        '                            PPesos - (Vetor) qual a combinacao desejada
        '                            PResto - Indica como devera ser calculado o resto:
        '                                     = true  - Padrao
        '                                     = false - Para o calculo da Razao Social (01/12/99)
        '                            PDeveDarErro - Se o Numero informado deve dar erro.
        '            Retorno:        Se pDeveDarErro <> 0, retorna 0 se deu erro e <> 0 caso tenha dado OK (como opera?)
        '                                                  - para Razao Social
        '                                            retorna Digito1 em um numero de 1 a 3
        '                                                    Digito2 se multiplicado por 10)
        '                            Se pDeveDarErro  = 0, retorna o Digito calculado.
        '                  Multiplicando os algarismos do número proposto, na ordem em que se apresentam da direita para a esquerda,
        '        com os algarismos da cadeia padrão de controle por 2,1,2,1,2... da direita para a esquerda;
        '                  somando algebricamente os valores dos produtos parciais assim obtidos e elevando os algarismos de terceira ordem à potência de dois, ao final deve ser acrescido:
        '                    A) Se o nº do produto é inferior a 10, é o dígito verificador procurado;
        '                    B) Se o nº do produto é igual a 10, 5 4 3 2 1 0 5 4 3 2 1 é o dígito verificador procurado.
        '            Alterações:     (01/12/99) Para o calculo da Razao Social, o algoritmo eh um pouco modificado - consulte o livro
        '                                           "Obrigacoes Fiscais Tambem Indexadas".
        '        =============================================================================================================================================================

        Dim Digito As Short, PosNum As Short, PosPesos As Short, ValSoma As Integer
        Dim Resto As Short, Soma As Short, Dif As Short
        Dim sNumerica As String = ""
        Dim lResultado As Integer
        Dim sPesos As String = ""

        Try
            sPesos = PPesos
            If pDeveDarErro Then
                sNumerica = Format6(Trim(pNumero), "0000000000", 0, 0)
            Else
                sNumerica = Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
            End If

            lResultado = 0
            For PosPesos = 1 To 10
                lResultado = lResultado + (CShort(Mid(sPesos, PosPesos, 1)) * CShort(Mid(sNumerica, PosPesos, 1)))
            Next PosPesos

            ValSoma = Int(lResultado / 10)
            Resto = lResultado - (ValSoma * 10)

            If Not PResto Then
                If Resto = 0 Or Resto = 1 Then
                    Digito = 0
                Else
                    Digito = 10 - Resto
                End If
            Else
                If Resto = 10 Then
                    Digito = 0
                Else
                    Digito = Resto
                End If
            End If

            If Not pDeveDarErro Then
                CalculaDigitoModulo10 = Digito
            Else
                If Digito = CShort(Mid(sNumerica, Len6(sNumerica), 1)) Then
                    CalculaDigitoModulo10 = True
                Else
                    CalculaDigitoModulo10 = False
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
            CalculaDigitoModulo10 = False
        End Try
    End Function

    'Calcular Digito Verificador Módulo 11
    Public Function CalculaDigitoModulo11(ByVal pNumero As String, ByVal PPesos As String, PResto As Object, ByVal pDeveDarErro As Short) As Short
        '        =============================================================================================================================================================
        '            Procedimento:   Calcula o Digito de um numero pelo modulo 11 (de acordo com o livro Modulo 10 - Ile Editora, pag 77).
        '                            O ultimo digito do numero passado corresponde ao digito calculado.
        '            Parametros:     Numero - do qual eh calculado o digito
        '                            PPesos - (Vetor) qual a combinacao desejada
        '                            PResto - Indica como devera ser calculado o resto:
        '                                     = true  - Padrao
        '                                     = false - Para o calculo da Razao Social (01/12/99)
        '                            PDeveDarErro - Se o Numero informado deve dar erro.
        '            Retorno:        Se pDeveDarErro <> 0, retorna 0 se deu erro e <> 0 caso tenha dado OK (como opera?)
        '                                                  - para Razao Social
        '                                            retorna Digito1 em um numero de 1 a 3
        '                                                    Digito2 se multiplicado por 10)
        '                            Se pDeveDarErro  = 0, retorna o Digito calculado.
        '                  Multiplicando os algarismos do número proposto, na ordem em que se apresentam da direita para a esquerda,
        '        com os algarismos da cadeia padrão de controle por 2,1,2,1,2... da direita para a esquerda;
        '                  somando algebricamente os valores dos produtos parciais assim obtidos e elevando os algarismos de terceira ordem à potência de dois, ao final deve ser acrescido:
        '                    A) Se o nº do produto é inferior a 10, é o dígito verificador procurado;
        '                    B) Se o nº do produto é igual a 10, 5 4 3 2 1 0 5 4 3 2 1 é o dígito verificador procurado.
        '            Alterações:     (01/12/99) Para o calculo da Razao Social, o algoritmo eh um pouco modificado - consulte o livro
        '                                           "Obrigacoes Fiscais Tambem Indexadas".
        '        =============================================================================================================================================================

        Dim Digito As Short, PosNum As Short, PosPesos As Short, ValSoma As Integer
        Dim Resto As Short, Soma As Short, Dif As Short
        Dim sNumerica As String = ""
        Dim lResultado As Integer
        Dim sPesos As String = ""

        Try
            sPesos = PPesos
            If pDeveDarErro Then
                sNumerica = Format6(Trim(pNumero), "0000000000", 0, 0)
            Else
                sNumerica = Format6(Trim(pNumero), "0000000000", 0, 0) & "0"
            End If

            lResultado = 0
            For PosPesos = 1 To 10
                lResultado = lResultado + (CShort(Mid(sPesos, PosPesos, 1)) * CShort(Mid(sNumerica, PosPesos, 1)))
            Next PosPesos

            ValSoma = Int(lResultado / 11)
            Resto = lResultado - (ValSoma * 11)

            If Not PResto Then
                If Resto = 0 Or Resto = 1 Then
                    Digito = 0
                Else
                    Digito = 11 - Resto
                End If
            Else
                If Resto = 10 Then
                    Digito = 0
                Else
                    Digito = Resto
                End If
            End If

            If Not pDeveDarErro Then
                CalculaDigitoModulo11 = Digito
            Else
                If Digito = CShort(Mid(sNumerica, Len6(sNumerica), 1)) Then
                    CalculaDigitoModulo11 = True
                Else
                    CalculaDigitoModulo11 = False
                End If
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
            CalculaDigitoModulo11 = False
        End Try
    End Function

#End Region

    Public Function CalculoFechado(ByVal PData As String, ByVal PtpCalculo As String) As Short
        Dim Cont As Object

        CalculoFechado = True

        If Val(PtpCalculo) = 9 Then

            If Format6(PData, "mm/yyyy", 0, 0) = Format6(glbDtRef, "mm/yyyy", 0, 0) Then

                glbSQL = "Select * from HabilitacaoCalculo "
                glbSQL = glbSQL & " where HabilitacaoCalculo.dtCompetencia = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " order by dtCompetencia,tpCalculo,sqHabilitacao desc"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShotType, glbPlataforma) = True Then

                    glbParametro = ""

                    If Not glbSnapShot.EOF Then
                        If glbSnapShot("tpCalculo").Value = 9 Then
                            If glbSnapShot("inOpcaoFiltragem").Value = "T" Then
                                If glbSnapShot("INSITUACAO").Value = "H" Then
                                    glbParametro = "Cálculo Total em Andamento!"
                                ElseIf glbSnapShot("INSITUACAO").Value = "C" Then
                                    'São ok
                                ElseIf glbSnapShot("INSITUACAO").Value = "I" Then
                                    glbParametro = "Cálculo Total Interrompido!"
                                End If
                            Else
                                glbParametro = "Cálculo Total não está fechado."
                            End If
                        End If
                    End If
                    glbSnapShot.Close()

                    If glbParametro <> "" Then
                        supSMsgBox(glbParametro, vbExclamation) : CalculoFechado = False
                    End If
                End If
            End If
        End If
    End Function
    Public Sub cboSqCalculoCarregarTabela(ByVal PCombo As Object, ByVal PCodTpCalculo As Short, ByVal pDtRef As String)
        Dim ll As Short
        PCombo.Clear()

        If PCodTpCalculo <> 0 Then

            PCombo.AddItem("1")
            PCombo.ItemData(PCombo.NewIndex) = "1"
            PCombo.ListIndex = 0
            If PCodTpCalculo = 8 Or PCodTpCalculo = 10 Then
                glbSQL = "SELECT max (SqHabilitacao) as MaiorSq"
                glbSQL = glbSQL & " FROM HabilitacaoCalculo "
                glbSQL = glbSQL & " where DtCompetencia = #"
                glbSQL = glbSQL & If(Len6(pDtRef) = 7, Format6("01/" & pDtRef, "mm/dd/yyyy", 0, 0), Format6(pDtRef, "mm/dd/yyyy", 0, 0))
                glbSQL = glbSQL & "# and TpCalculo = " & CStr(PCodTpCalculo)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShotType, glbPlataforma) = True Then
                    If Not glbSnapShot.EOF Then
                        If Not IsNull(glbSnapShot("maiorsq").Value) Then
                            For ll = 2 To glbSnapShot("maiorsq").Value
                                PCombo.AddItem(CStr(ll))
                                PCombo.ItemData(PCombo.NewIndex) = CStr(ll)
                            Next ll
                        End If
                    End If
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Sub
    Public Sub cboTpCalculoApurarCodigo(ByVal PDsTpCalculo As String, ByRef RCodTpCalculo As Short)
        glbSQL = "SELECT * FROM TipoCalculo"
        glbSQL = glbSQL & " WHERE DsTipoCalculo = '" & Replace(PDsTpCalculo, "'", "''") & "'"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snapShotType, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                RCodTpCalculo = glbSnapShot("cdTipoCalculo").Value
            End If
            glbSnapShot.Close()
        End If
    End Sub
    Public Sub cboTpCalculoCarregarTabela(ByVal PCombo As Object, ByRef RCodTpCalculo As Short, ByRef RListIndex As Short, Optional ByVal pOrdemPorDesc As Boolean = False)
        Dim iItem As Short

        'Carrega o combo com os itens da tabela TipoCalculo (é ordenado por DsTipoCalculo)
        'e passa o ListIndex e CdTipoCalculo do 'Folha Mensal' nas variaveis
        '(pODT para poder apontar o item do combo indicando a descrição do
        '    TpCalculo repassado de volta ) - Se pOrdemPorDesc = False então ordena por código

        If pOrdemPorDesc = True Then
            glbSQL = "SELECT * FROM TipoCalculo ORDER BY dsTipoCalculo"
        Else
            glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snapShotType, glbPlataforma) = True Then
            'Conforme descrito no cabealho do form, mesmo que a tabela esteja vazia
            '(o que não é possível), não erra !:
            If glbSnapShot.EOF Then
                RCodTpCalculo = 0
                RListIndex = -1
            End If

            iItem = -1
            PCombo.Clear()
            While Not glbSnapShot.EOF
                iItem = iItem + 1
                PCombo.AddItem(glbSnapShot("dsTipoCalculo").Value)
                If glbSnapShot("dsTipoCalculo").Value = "Folha Mensal" Then
                    RCodTpCalculo = glbSnapShot("cdTipoCalculo").Value
                    RListIndex = iItem
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
        End If
    End Sub
    Public Function CentralizaLinha(ByVal Ptexto As String, ByVal pLinha As Short) As String
        Dim pposlinha As Short

        pposlinha = Len6(Ptexto)
        CentralizaLinha = Space((pLinha / 2) - (pposlinha / 2)) & Ptexto
    End Function

    Public Sub Chama_Modulo(ByVal parCaminho As String, ByVal parModulo As String, ByVal parCaption As String, Optional ByVal PHWND As Integer = 0)
        Dim RSUsuario As DAORecordset
        Dim wCaptionFilhoCompleto As String
        Dim lReturn As Integer
        Dim wCaption As String
        Dim lhWnd As Integer

        glbDtRef = LeDataReferencia()
        glbNomeEmpresa = LeNomeEmpresa("Empresa")

        'Começo do Código Retirado form GP.Frm
        wCaption = ""

        If PHWND > 0 Then
            lhWnd = PHWND
        Else
            lhWnd = mdiPrincipal.hWnd
        End If

        If Dir6(parCaminho, FileAttribute.Normal) = "" Then
            supSMsgBox("O programa " & parCaminho & " não foi encontrado.", vbCritical)
            Exit Sub
        End If

        If parModulo = "Específico" Then
            ' Localiza a janela
            wCaption = "Específico - " & Trim(mdiPrincipal.Caption)
            lReturn = FindWindow(vbNullString, wCaption)
            If lReturn Then
                ' Se está na memória, ativa a janela
                AppActivate6(wCaption, False)
                Exit Sub
            End If
        Else
            If Verifica_Modulo_Especifico(Trim(mdiPrincipal.Caption)) = -1 Then
                MsgBox6("Existe um módulo específico em execução.", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If
        End If

        wCaption = "GP - " & parModulo & parCaption

        lReturn = FindWindow(vbNullString, wCaption)
        If lReturn = 0 Then
            On Error GoTo TrataErro
            ' Se não está na memória executa o form
            glbSQL = "SELECT NmUsuario, DsSenha FROM USUARIO WHERE CdUsuario = " & Str6(glbCdUsuario)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snapShotType, glbPlataforma, RSUsuario) Then GoTo TrataErro

            If Len6(RSUsuario("NmUsuario").Value & "@" & RSUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & parModulo & "@" & parCaption) > 121 Then
                glbSQL = parCaminho & " " & Left(RSUsuario("NmUsuario").Value & "@" & RSUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & parModulo & "@" & parCaption, 121)
                lReturn = Shell(glbSQL & "@" & lhWnd, vbNormalFocus)
            Else
                lReturn = Shell(parCaminho & " " & RSUsuario("NmUsuario").Value & "@" & RSUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & parModulo & "@" & parCaption & "@" & lhWnd, vbNormalFocus)

            End If

            DoEvents6()
            RSUsuario.Close()
        Else
            On Error GoTo TrataErro
            ' Se está na memória, ativa a janela
            glbStyle = GetWindowLong(lReturn, GWL_STYLE)

            If (glbStyle And WS_DISABLED) <> 0 Then Exit Sub

            AppActivate6(wCaption, False)
        End If
        Exit Sub

TrataErro:
        If Err().Number = 53 Then
            supSMsgBox("Não foi encontrado o executável " & parCaminho & ".", vbCritical)
        Else
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End If
    End Sub

    Public Sub Chama_Modulo_Botao(ByVal parCaminho As String, ByVal parModulo As String, ByVal parCaption As String, Optional ByVal parFuncionalidade As String = "")
        Dim RSUsuario As DAORecordset
        Dim ListaFuncionalidades() As String
        Dim wCaptionFilhoCompleto As String
        Dim lReturn As Integer
        Dim wCaption As String
        Dim lhWnd As Integer
        Dim strFuncionalidade As String
        glbDtRef = LeDataReferencia()
        glbNomeEmpresa = LeNomeEmpresa("Empresa")


        'Começo do Código Retirado form GP.Frm
        wCaption = ""
        lhWnd = mdiPrincipal.hWnd

        strFuncionalidade = ""

        If Dir6(parCaminho, FileAttribute.Normal) = "" Then
            supSMsgBox("O programa " & parCaminho & " não foi encontrado.", vbCritical)
            Exit Sub
        End If

        wCaption = "GP - " & parModulo & parCaption

        lReturn = FindWindow(vbNullString, wCaption)
        If lReturn = 0 Then
            On Error GoTo TrataErro
            ' Se não está na memória executa o form
            If Not supCreateRecordset("SELECT NmUsuario, DsSenha FROM USUARIO WHERE CdUsuario = " & Str6(glbCdUsuario), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snapShotType, glbPlataforma, RSUsuario) Then GoTo TrataErro
            If Len6(RSUsuario("NmUsuario").Value & "@" & RSUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & parModulo & "@" & parCaption) > 121 Then
                lReturn = Shell(parCaminho & " " & Left(RSUsuario("NmUsuario").Value & "@" & RSUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & parModulo & "@" & parCaption, 121) & If(parFuncionalidade <> "", "@" & parFuncionalidade, "") & "@" & lhWnd, vbNormalFocus)
            Else
                lReturn = Shell(parCaminho & " " & RSUsuario("NmUsuario").Value & "@" & RSUsuario("DsSenha").Value & "@" & glbCdEmpresa & "@" & parModulo & "@" & parCaption & If(parFuncionalidade <> "", "@" & parFuncionalidade, "") & "@" & lhWnd, vbNormalFocus)
            End If

            DoEvents6()
            RSUsuario.Close()

        Else
            If InStr(parFuncionalidade, "|") = 0 Then
                strFuncionalidade = parFuncionalidade
            Else
                If parFuncionalidade <> "" Then ListaFuncionalidades = Split6(parFuncionalidade, "|", -1, CompareMethod.Binary)

                If UBound6(ListaFuncionalidades, 1) > 0 Then
                    strFuncionalidade = ListaFuncionalidades(0)
                Else
                    strFuncionalidade = parFuncionalidade
                End If
            End If

            On Error GoTo TrataErro
            Mensageria_EnviaPorCaption(mdiPrincipal.hWnd, wCaption, strFuncionalidade & "#")
        End If
        Exit Sub

TrataErro:
        If Err().Number = 53 Then
            supSMsgBox("Não foi encontrado o executável " & parCaminho & ".", vbCritical)
        Else
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End If
    End Sub

    End Module
