' Supports personnel screens: it builds an organogram mask pattern, a 30-character person key, a
' salary-range text through clsGPLIB, the NBCASP date and a column layout for option controls. It
' also holds two lookup-button handlers. These handlers pass their results through module-level
' globals such as glbCdMatricula, glbSqContrato, glbCdPessoa and GlbDarExitSub, which the calling
' form and later routines read. Data access goes through supCreateRecordset against the company
' database. Lookups run through supConsultaTabela, which is configured entirely by glb* variables
' set just before it is called.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary

Partial Public Module modGPLIB


    'Pessoa

    Public Function Monta_Lotacao(ByVal POrganograma As String, ByVal PNivel As Short) As String

        Dim rsOrganogramaMascara As DAORecordset
        Dim conta As Short
        Dim sqlOrganogramaMascara As String
        Dim dsMascara As String
        Dim dsMascaraTemp As String

        ' "?*" is returned when the recordset cannot be opened or the Organograma row is missing.
        ' The result has the form of a Jet LIKE pattern, where ? matches one character and *
        ' matches any run.
        Monta_Lotacao = "?*"
        sqlOrganogramaMascara = "SELECT * FROM Organograma where " & _
                                "cdOrganograma = " & Val(POrganograma)

        If supCreateRecordset(sqlOrganogramaMascara, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPEN_FORWARD_ONLY, glbPlataforma, rsOrganogramaMascara) Then
            If Not rsOrganogramaMascara.EOF Then
                dsMascara = ""
                dsMascaraTemp = CType(rsOrganogramaMascara("dsMascara").Value, String)
                ' Joins the first PNivel dot-separated segments of the mask and drops the dots.
                ' For example, mask "##.###.##" with PNivel 2 appends "##", then "###", giving
                ' "#####".
                For conta = 1 To PNivel
                    If InStr(1, dsMascaraTemp, ".") = 0 Then
                        dsMascara = dsMascara & dsMascaraTemp
                    Else
                        If conta = PNivel Then
                            dsMascara = dsMascara & Mid(dsMascaraTemp, 1, InStr(1, dsMascaraTemp, ".") - 1)
                        Else
                            dsMascara = dsMascara & Mid(dsMascaraTemp, 1, InStr(1, dsMascaraTemp, ".") - 1)
                        End If
                        dsMascaraTemp = Mid(dsMascaraTemp, InStr(1, dsMascaraTemp, ".") + 1)
                    End If
                Next

                ' Each "#" becomes "?", so the example above returns "?????", one single-character
                ' wildcard per mask position.
                Do While InStr(1, dsMascara, "#") <> 0
                    Mid(dsMascara, InStr(1, dsMascara, "#"), 1) = "?"
                Loop

                Monta_Lotacao = dsMascara
            End If
            rsOrganogramaMascara.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds a key of exactly 30 characters: positions 1-8 hold the date as ddmmyyyy, 9-15 the
    ''' initials of up to seven name words, 16-19 a four-digit character sum for the name, 20-26 the
    ''' mother's initials and 27-30 her sum. Unwritten positions stay blank, and the Mid statement
    ''' never changes the string length.
    ''' </summary>
    Public Function MontaChavePessoa(ByVal PData As String, ByVal Pnome As String, ByVal PMae As String) As String

        Dim conta As Short
        Dim Posicao As Short
        Dim SomaNome As Double
        Dim BCD As Short
        Dim InCheck As Short
        Dim ChavePessoa As String

        ChavePessoa = Space(30)
        Space(30)
        Mid(ChavePessoa, 1, 8) = VB6Methods.Format6(PData, "ddmmyyyy", 0, 0)
        Pnome = Trim(UCase(Pnome))
        PMae = Trim(UCase(PMae))

        BCD = 9
        conta = 0
        ' InCheck is used as a VB Boolean (-1 true, 0 false). Not on a Short is bitwise, so Not 0
        ' is -1, and a run of several spaces advances BCD only once.
        InCheck = -1
        Do
            conta = conta + 1
            If conta > VB6Methods.Len6(Pnome) Then Exit Do
            ' Each outer pass writes one word's first letter. The inner loop scans to the next run
            ' of spaces, and the next outer increment lands on the following word's first
            ' character. Posicao ends at the last space before the final word.
            If BCD < 16 Then Mid(ChavePessoa, BCD, 1) = Mid(Pnome, conta, 1)
            InCheck = 0
            Do
                conta = conta + 1
                If conta > VB6Methods.Len6(Pnome) Then Exit Do
                If Mid(Pnome, conta, 1) = " " Then
                    Posicao = conta
                    If Not InCheck Then
                        BCD = BCD + 1
                        InCheck = -1
                    End If
                    If conta + 1 > VB6Methods.Len6(Pnome) Then Exit Do
                    If Mid(Pnome, conta + 1, 1) <> " " Then Exit Do
                End If
            Loop
        Loop

        ' Adds the Asc codes of the first word and of the last word, stopping at a space or
        ' period. Example "ANA MARIA SILVA": initials A, M, S go to 9-11; ANA gives 208 and SILVA
        ' gives 383, so "0591" goes to 16-19.
        SomaNome = 0
        For conta = 1 To VB6Methods.Len6(Pnome)
            If Mid(Pnome, conta, 1) = " " Then Exit For
            SomaNome = SomaNome + Asc(Mid(Pnome, conta, 1))
        Next
        For conta = Posicao + 1 To VB6Methods.Len6(Pnome)
            If Mid(Pnome, conta, 1) = " " Or Mid(Pnome, conta, 1) = "." Then Exit For
            SomaNome = SomaNome + Asc(Mid(Pnome, conta, 1))
        Next
        ' A sum above 9999 formats to five digits, but Mid replaces only four characters, so only
        ' the leading four are kept.
        Mid(ChavePessoa, 16, 4) = VB6Methods.Format6(SomaNome, "0000", 0, 0)

        ' The mother's name repeats the same steps, with initials limited to positions 20-26 and
        ' the sum written at 27-30.
        BCD = 20
        conta = 0
        InCheck = -1
        Do
            conta = conta + 1
            If conta > VB6Methods.Len6(PMae) Then Exit Do
            If BCD < 27 Then Mid(ChavePessoa, BCD, 1) = Mid(PMae, conta, 1)
            InCheck = 0
            Do
                conta = conta + 1
                If conta > VB6Methods.Len6(PMae) Then Exit Do
                If Mid(PMae, conta, 1) = " " Then
                    Posicao = conta
                    If Not InCheck Then
                        BCD = BCD + 1
                        InCheck = -1
                    End If
                    If conta + 1 > VB6Methods.Len6(PMae) Then Exit Do
                    If Mid(PMae, conta + 1, 1) <> " " Then Exit Do
                End If
            Loop
        Loop

        SomaNome = 0
        For conta = 1 To VB6Methods.Len6(PMae)
            If Mid(PMae, conta, 1) = " " Then Exit For
            SomaNome = SomaNome + Asc(Mid(PMae, conta, 1))
        Next
        For conta = Posicao + 1 To VB6Methods.Len6(PMae)
            If Mid(PMae, conta, 1) = " " Or Mid(PMae, conta, 1) = "." Then Exit For
            SomaNome = SomaNome + Asc(Mid(PMae, conta, 1))
        Next
        Mid(ChavePessoa, 27, 4) = VB6Methods.Format6(SomaNome, "0000", 0, 0)

        MontaChavePessoa = ChavePessoa
    End Function

    ''' <summary>
    ''' Wraps clsGPLIB.MontaFaixa in a new instance whose DataBaseEmpresa is the company ODBC
    ''' database. Every argument is passed unchanged.
    ''' </summary>
    Public Function MontaFaixa(ByVal PcdEstruturaSalarial As Short, ByVal PGrupoFaixaSalarial As Short, ByVal PSequenciaFaixa As Short, Optional ByVal PinDescricao As Short = 0, Optional parSemValor As Boolean = False, Optional parDataReferencia As String = "") As String
        Return (New clsGPLIB With {
            .DataBaseEmpresa = glbDatabaseEmpresaODBC
        }).MontaFaixa(PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa, PinDescricao, parSemValor, parDataReferencia)

    End Function

    ''' <summary>
    ''' Stores the NBCASP date in GlbDtNBCASP. The temporary clsHistorico is held in
    ''' glbClasseHistorico only for this call and is then set back to Nothing.
    ''' </summary>
    Public Sub subBuscaDtNbcasp()
        glbClasseHistorico = New clsHistorico
        GlbDtNBCASP = glbClasseHistorico.NBCASPData_Leitura()
        glbClasseHistorico = Nothing
    End Sub

    ''' <summary>
    ''' Stacks the controls in pTabOpcao in one column with X 30, width 1215 and height 315. Y is 15
    ''' for the first control and 1215 more for each next one, e.g. 15, 1230, 2445 for three
    ''' controls.
    ''' </summary>
    Public Sub MontaOpcoesMenu(ByVal pTabOpcao As Object())
        Dim conta As Short
        Dim PX As Short
        Dim PY As Short
        Dim Largura As Short
        Dim Altura As Short

        PX = 30
        Largura = 1215
        Altura = 315
        For conta = 0 To VB6ArrayMethods.UBound6(pTabOpcao, 1)
            If conta = 0 Then
                PY = 15
            Else
                PY = PY + 1215
            End If
            PosicionaObjeto(pTabOpcao(conta), PX, PY, Largura, Altura)
        Next

    End Sub

    ''' <summary>
    ''' True when an open form is named frmConsultaTabela. Both lookup routines leave at once in
    ''' that case, so a second lookup window is not opened.
    ''' </summary>
    Private Function Objeto_TelaConsultaTabelaAberta() As Boolean
        Return Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Name = "frmConsultaTabela")
    End Function

    Public Sub Objeto_cmdBotaoConsultaContrato(ByVal PForm As Object)

        VB6Methods.DoEvents6()

        ' PForm is late bound and errors from its members are ignored. The mandatory-field check
        ' below fires only when reading the field raised no error.
        On Error Resume Next

        If Objeto_TelaConsultaTabelaAberta() Then
            Exit Sub
        End If

        ' Val stops at the first non-digit, so "123456-7" counts as 123456 and passes the check.
        If Val(PForm.txtCdMatricula.Text) = 0 Then
            If Err.Number = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                If PForm.txtCdMatricula.Enabled Then supVoltaCampo(PForm.txtCdMatricula.Text)
                Exit Sub
            End If
        End If

        ' When a hyphen is present, the second-to-last character is dropped: "123456-7" becomes
        ' "1234567" in glbCdMatricula. Without a hyphen, glbCdMatricula keeps the value it already
        ' had.
        GlblocLen = InStr(1, PForm.txtCdMatricula.Text, "-")
        If GlblocLen <> 0 Then
            glbCdMatricula = Mid(PForm.txtCdMatricula.Text, 1, VB6Methods.Len6(PForm.txtCdMatricula.Text) - 2) & Mid(PForm.txtCdMatricula.Text, VB6Methods.Len6(PForm.txtCdMatricula.Text), 1)
        End If
        ' These are reset before Objeto_Relacionar_Contratos_Da_Matrícula runs, so the contract
        ' field shows 0 unless that routine sets glbSqContrato.
        glbSqContrato = 0
        GlbDarExitSub = ""
        Objeto_Relacionar_Contratos_Da_Matrícula(PForm)
        PForm.mskSqContrato.Text = glbSqContrato
        If PForm.mskSqContrato.Enabled Then supVoltaCampo(PForm.mskSqContrato)

    End Sub

    ''' <summary>
    ''' Opens the employee lookup by name. The chosen matrícula, contract and person code go to the
    ''' caller through globals and, unless nmForm is "Grid", into PForm's fields. GlbDarExitSub is
    ''' set to "S" when nothing is chosen.
    ''' </summary>
    Public Sub Objeto_cmdBotaoConsultaMatricula(ByVal PForm As Object, ByVal PinDependente As Short, ByVal nmForm As String)

        VB6Methods.DoEvents6()

        If Objeto_TelaConsultaTabelaAberta() Then
            Exit Sub
        End If

        glbCdMatricula = ""
        glbSqContrato = 0
        GlbDarExitSub = ""
        glbTituloConsulta = "Funcionário"
        If nmForm <> "Grid" Then
            glbnmFuncionario = PForm.txtNmFuncionario.Text
        End If

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
        ' Matches names starting with glbnmFuncionario, using * as the Jet LIKE wildcard; the name
        ' is passed through supDuplicaAspas before being quoted.
        glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa LIKE """ & supDuplicaAspas(glbnmFuncionario) & "*"")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPEN_FORWARD_ONLY, glbPlataforma, snpWork) Then
            ' A single match preselects glbCdPessoa before the lookup opens.
            If snpWork.RecordCount = 1 Then
                glbCdPessoa = snpWork("cdPessoa").Value
            End If

            glbNomeTabela = "Funcionario"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas list the grid columns in the same
            ' order. glbRetorno names the fields handed back on selection.
            glbCampo = "@[nmPessoa][DtAdmissao][DtRescisao][cdMatricula][sqContrato][dsCargo][cdLotacao][cdVinculoEmp][dsVinculoEmpregaticio][cdPessoa]"
            glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Matrícula] [Contrato] [Cargo] [Lotação] [Código] [Vínculo] [Código da Pessoa]"
            glbTamanhoColunas = 60 & " 12 12 10 8 30 12 08 30 18"
            glbRetorno = "cdMatricula sqContrato cdPessoa"
            glbSQL = ""

            glbParametro = ""
            If glbnmFuncionario <> "" Then
                ' When glbPessoaDuplicada equals this constant, only the exact name is listed.
                ' Otherwise the list starts at that name in alphabetical order.
                If glbPessoaDuplicada = 989898.989898 Then
                    glbParametro = " and (Pessoa.NmPessoa = """ & supDuplicaAspas(glbnmFuncionario) & """)"
                Else
                    glbParametro = " and (Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"
                End If
            End If
            ' Unless glbHabiltaConsultaDemAtivos is set, only employees without a termination
            ' date, or terminated on or after glbDtRef, are kept. The date is written month first
            ' between # signs, as Jet date literals expect.
            If Not glbHabiltaConsultaDemAtivos Then
                glbParametro = glbParametro & " and (dtrescisao is null"
                glbParametro = glbParametro & "  or dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            End If

            glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa as cdPessoa, nmPessoa, dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio as cdVinculoEmp, dsVinculoEmpregaticio"
            glbSQL = glbSQL & " FROM Pessoa, VinculoEmpregaticio, Cargo, Lotacao, Funcionario"
            ' The permission clause from LIB_FuncionarioPermissao is spliced between the FROM list
            ' and the WHERE clause.
            glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa"
            glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
            glbSQL = glbSQL & " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "
            glbSQL = glbSQL & " and Lotacao.cdLocal = Funcionario.CdLocal"
            glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
            glbSQL = glbSQL & glbParametro
            glbSQL = glbSQL & " ORDER BY NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' supConsultaTabela shows the lookup and leaves the chosen row in glbItemSelect, which
            ' is empty when nothing was chosen.
            supConsultaTabela("", Nothing)

            If nmForm <> "Grid" Then
                VB6Methods.DoEvents6()
            End If

            If glbItemSelect <> "" Then

                ' The two supRetiraRetorno calls follow the field order in glbRetorno, and what
                ' remains in glbItemSelect is read as the person code.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = CDbl(glbItemSelect)

                glbSQL = "Select NmPessoa from Pessoa where cdPessoa =" & glbCdPessoa
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPEN_FORWARD_ONLY, glbPlataforma, snpWork) Then
                    If Not snpWork.EOF Then
                        glbnmFuncionario = snpWork("NmPessoa").Value
                    End If
                    snpWork.Close()

                    'Se o formulario de origem for o Grid
                    If nmForm <> "Grid" Then
                        If nmForm = "Registro Contrato" Then
                            ' "######-#" turns "1234567" back into "123456-7", the form the
                            ' contract routine strips. "Registro Contrato" uses its masked field,
                            ' while the health-plan forms get the digits unformatted.
                            PForm.mskCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                        ElseIf nmForm = "Beneficiários Plano Saúde" Or nmForm = "Ficha Financeira Plano Saude" Then
                            PForm.txtCdMatricula.Text = glbCdMatricula
                        Else
                            PForm.txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                        End If
                        PForm.txtNmFuncionario.Text = glbnmFuncionario
                        PForm.mskSqContrato.Text = glbSqContrato
                        ' For "Tempo Anterior" the focus is left where it is; other forms return
                        ' to the contract field.
                        If nmForm <> "Tempo Anterior" Then
                            supVoltaCampo(PForm.mskSqContrato)
                        End If
                    End If
                Else
                    Exit Sub
                End If

            Else
                ' When nothing was chosen, the globals are cleared, GlbDarExitSub is set to "S"
                ' and focus returns to the matrícula field.
                glbCdMatricula = ""
                glbSqContrato = 0
                glbCdPessoa = 0
                GlbDarExitSub = "S"

                If nmForm <> "Grid" Then
                    If nmForm = "Registro Contrato" Then
                        supVoltaCampo(PForm.mskCdMatricula)
                    Else
                        supVoltaCampo(PForm.txtCdMatricula)
                    End If
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

End Module
