' Maintains Sindicato records through a form controller: it looks them up, steps through them,
' inserts or updates them, deletes them and prints them. Form_Load reads the Empresa and Filial
' rows to seed the country and UF codes, clears the form and proposes the next free code through
' sequencia. Leaving the code field, or picking from the lookup, runs Leitura, which either loads
' the row through TestaSindicatoLido or switches to insert mode through glfInIncluir. The
' municipality and logradouro handlers fill the shared country, UF and segment fields, and lock
' the bairro, CEP and address fields when a registered position supplies them. Grava validates the
' whole form, settles the company-default flag, and then writes an INSERT or an UPDATE, its log
' entry and a filter cleanup inside one transaction.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Controller for the Sindicato form. The form assigns the public WithEvents controls, and its
''' events call the public handlers below. Every database call goes through supCreateRecordset with
''' the company database and its ODBC connection.
''' </summary>
Public Class clrSindicato
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Logradouro name returned by ProcuraLogradouro; empty means the code is not registered. When
    ''' it is filled, it is appended after the street-type name to build txtDsEndereco.
    ''' </summary>
    Dim glfNmLogradouro As String = ""
    ''' <summary>
    ''' Logradouro code captured by the logradouro lookup and by TestaSindicatoLido from the loaded
    ''' row.
    ''' </summary>
    Dim glfLogradouroAnt As Double
    ''' <summary>
    ''' Segment number written to the NrSegmento column by Grava. Zero means no PosicaoLogradouro
    ''' segment was resolved, and the logradouro handlers then send focus back to the logradouro
    ''' code.
    ''' </summary>
    Dim glfNrSegmento As Short
    ''' <summary>
    ''' Country code used in every municipality, bairro, logradouro and position lookup, and saved
    ''' as CdPais. Form_Load seeds it from the Empresa row. A municipality choice or a loaded record
    ''' replaces it.
    ''' </summary>
    Dim glfCdPaisLogradouro As Short
    ''' <summary>
    ''' UF code paired with glfCdPaisLogradouro. It is seeded, replaced and saved the same way, as
    ''' CdUF.
    ''' </summary>
    Dim glfCdUFLogradouro As Short
    Dim glfcCPaisAnt As Short 'variavel utilizada para gravar o cdpais anterior a Inclusao
    Dim glfCdUFAnt As Short   'variavel utilizada para gravar o cduf anterior a Inclusao
    Dim glfCdMunicipioAnt As Double  'variavel utilizada para gravar o cdMunicipio anterior a Inclusao
    ''' <summary>
    ''' Grava tests only whether this is nonzero: nonzero builds an INSERT, zero builds an UPDATE.
    ''' Leitura sets it to -1 when the typed code has no row. Leitura and each navigation button set
    ''' it to 0 after a successful read.
    ''' </summary>
    Dim glfInIncluir As Short ' InIncluir = 1 ----> Se o Sindicato estiver incluindo
    ''' <summary>
    ''' Shared by both logradouro handlers and ConsultaPosicao. Each opening replaces the previous
    ''' recordset, so the code that opens it must read its fields before another query reuses it.
    ''' </summary>
    Dim snpPosicaoLogradouro As VBLibrary.DAORecordset
    ''' <summary>
    ''' Current Sindicato row. TestaSindicatoLido reads this field directly, so callers open and
    ''' position it first and close it in their own Finally. Grava uses it for the default-flag
    ''' query. Imprime declares a local of the same name instead.
    ''' </summary>
    Dim snpSindicato As VBLibrary.DAORecordset
    ''' <summary>
    ''' Empresa joined to Filial, opened in Form_Load and kept open so txtCdMunicipio_Enter can
    ''' default the country and UF. Form_Activate reopens it, and Form_Unload closes it.
    ''' </summary>
    Dim snpEmpresa As VBLibrary.DAORecordset
    Public WithEvents mskCdSindicato As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdBairro As SUControls.ISUMask
    Public WithEvents mskCdMunicipio As SUControls.ISUMask
    Public WithEvents mskCdLogradouro As SUControls.ISUMask
    Public WithEvents mskCdCep As SUControls.ISUMask
    Public WithEvents txtDsEndereco As SUControls.ISUMask
    Public WithEvents txtDsComplemento As SUControls.ISUMask
    Public WithEvents mskCdSindicatoHomologanet As SUControls.ISUMask
    Public WithEvents mskDtBaseCategoria As SUControls.ISUMask
    Public WithEvents lblNmPais As SUControls.ISULabel
    Public WithEvents txtDsSindicato As SUControls.ISUMask
    Public WithEvents mskNrEndereco As SUControls.ISUMask
    Public WithEvents mskNrCGC As SUControls.ISUMask
    Public WithEvents ChkInSindicatoEmpresa As SUControls.ISUCheckBox
    Public WithEvents cmdPrimeiroSindicato As SUControls.ISUCommandButton
    Public WithEvents cmdProximoSindicato As SUControls.ISUCommandButton
    Public WithEvents cmdSindicatoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoSindicato As SUControls.ISUCommandButton


    ''' <summary>
    ''' Finds the lowest unused code from 1 to 999 with one COUNT query per candidate. The first
    ''' candidate with a count of zero goes into mskCdSindicato. Example: codes 1, 2 and 4 exist, so
    ''' the loop queries 1, 2 and 3 and writes "3". If all 999 are taken, the field keeps its value.
    ''' A failed query ends the loop. sequencia calls this only when MAX+1 would pass 999.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()

        x = 1

        Do
            ' No recordset argument is passed, so the count is read back through glbSnapShot on
            ' the following lines.
            If Not supCreateRecordset("SELECT Count(CdSindicato) as Contador " & _
                                      "FROM Sindicato " & _
                                      "where CdSindicato = " & Val(x), _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma) Then Exit Do
            ' A null count is skipped, and the loop moves on to the next candidate.
            If Not IsNull(glbSnapShot("Contador").Value) Then
                If glbSnapShot("Contador").Value = 0 Then
                    mskCdSindicato.Text = CStr(x)
                    Exit Sub
                ElseIf x = 999 _
                  AndAlso glbSnapShot("Contador").Value = 0 Then
                    mskCdSindicato.Text = CStr(x)
                End If
            End If
            ' The loop condition stops after candidate 999, which matches the three-digit limit
            ' that sequencia uses.
            x = x + 1
        Loop While x <= 999

    End Sub

    '------------------------------------------------------------------
    Public Sub Form_Activate()

        Try

            If Not supCreateRecordset("SELECT " & vbNewLine & _
                                      "                    Empresa.*" & vbNewLine & _
                                      "                    ,CdMunicipio" & vbNewLine & _
                                      "                    ,cdPais" & vbNewLine & _
                                      "                    ,cdUF " & vbNewLine & _
                                      "                FROM Empresa,Filial " & vbNewLine & _
                                      "                WHERE Empresa.CdFilial = Filial.CdFilial", _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpEmpresa) Then Return

            ' EOF here means the join on CdFilial matched nothing, so the form cannot run without
            ' the main branch row.
            If snpEmpresa.EOF Then
                supSMsgBox("Falta cadastrar a filial matriz.", 48)
                sbbButtonBar.Buttons("Grava").Enabled = False
                supFechaForm(Me.Form)
                snpEmpresa.Close()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub MskCdBairro_ButtonClick()
        Try
            ' Lets pending UI events finish before the modal lookup opens.
            VB6Methods.DoEvents6()
            If supCampoPreenchido(Me.mskCdMunicipio) = False Then Exit Sub

            If Me.mskCdMunicipio.Description = "" Then
                Exit Sub
            Else
                ' The municipality is passed through Val and back to text, so a masked or padded
                ' entry reaches the lookup as a plain number.
                ConsultaBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(Me.mskCdMunicipio.Text)))

                supVoltaCampo((Me.mskCdBairro))

                ' An empty glbItemSelect means the lookup was closed without a choice, and the
                ' field keeps its value.
                If glbItemSelect <> "" Then
                    mskCdBairro.Text = glbItemSelect
                    ' Tabbing away fires MskCdBairro_Leave, so the chosen code gets the same
                    ' validation and name lookup as a typed one.
                    modRotinas.SendKeys("{TAB}", False)
                End If

            End If


            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub mskCdLogradouro_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            ' An empty municipality description means no municipality has been validated, so no
            ' lookup scope exists yet.
            If Me.mskCdMunicipio.Description = "" Then Exit Sub

            ConsultaLogradouro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(Me.mskCdMunicipio.Text)))

            ' Empty means the lookup was cancelled, and nothing on the form changes.
            If glbItemSelect = "" Then Exit Sub

            'Se teve consulta, apresenta codigo do logradouro na tela
            mskCdLogradouro.Text = glbItemSelect

            'Guarda codigo do logradouro numa variável auxiliar antes da pesquisa pelo nome
            glfLogradouroAnt = mskCdLogradouro.Text


            'Testa se o logradouro digitado está cadastrado
            glfNmLogradouro = ProcuraLogradouro(CStr(glfCdPaisLogradouro), _
                                                CStr(glfCdUFLogradouro), _
                                                CStr(Val(Me.mskCdMunicipio.Text)), _
                                                Me.mskCdLogradouro.Text)

            'Se o logradouro a ser incluido nao estiver  
            'cadastrado na tab. Logradouro retorna segmento zero.
            If glfNmLogradouro = "" Then
                supSMsgBox("Logradouro não cadastrado.", 48)
                supVoltaCampo((Me.mskCdLogradouro))
            Else
                ' The first query only tests whether any position row exists for this logradouro
                ' in the current country, UF and municipality.
                If Not supCreateRecordset(String.Format("SELECT TOP 1 * " & vbNewLine & _
                    "                    FROM PosicaoLogradouro " & vbNewLine & _
                    "                    WHERE CdPais = {0} " & vbNewLine & _
                    "                        AND cdUf = {1} " & vbNewLine & _
                    "                        AND cdMunicipio = {2} " & vbNewLine & _
                    "                        AND CdLogradouro = {3}", _
                                    glfCdPaisLogradouro, _
                                    glfCdUFLogradouro, _
                                    Val(mskCdMunicipio.Text), _
                                    Val(mskCdLogradouro.Text)), _
                                    0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.snpEmFuncao, _
                                    glbPlataforma, _
                                    snpPosicaoLogradouro) Then Return

                If snpPosicaoLogradouro.EOF = False Then
                    'Conta a quantidade de segmentos, se for menor ou igual a 1, monta logradouro na tela automaticamente
                    'Se for maior que 1, chama programa de consulta posição.
                    If Not supCreateRecordset(String.Format("SELECT TOP 2 * " & vbNewLine & _
                        "                        FROM PosicaoLogradouro " & vbNewLine & _
                        "                        WHERE CdPais = {0} " & vbNewLine & _
                        "                            AND cdUf = {1} " & vbNewLine & _
                        "                            AND cdMunicipio = {2} " & vbNewLine & _
                        "                            AND CdLogradouro = {3}", _
                                        glfCdPaisLogradouro, _
                                        glfCdUFLogradouro, _
                                        Val(mskCdMunicipio.Text), _
                                        Val(mskCdLogradouro.Text)), _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        TipoRecordset.snpEmFuncao, _
                                        glbPlataforma, _
                                        snpPosicaoLogradouro) Then Return

                    ' Moving to the last row makes RecordCount cover every fetched row before it
                    ' is compared with 1.
                    snpPosicaoLogradouro.MoveLast(0)

                    If snpPosicaoLogradouro.RecordCount > 1 _
                      And snpPosicaoLogradouro.EOF = False Then
                        'Pesquisa o Logradouro.
                        ConsultaPosicao()
                    Else

                        ' With a single segment, the recordset is reopened at its first row, so
                        ' its nrSegmento and the fields read below come from that row.
                        If Not supCreateRecordset(String.Format("SELECT TOP 1 * " & vbNewLine & _
                            "                            FROM PosicaoLogradouro " & vbNewLine & _
                            "                            WHERE CdPais = {0} " & vbNewLine & _
                            "                                AND cdUf = {1} " & vbNewLine & _
                            "                                AND cdMunicipio = {2} " & vbNewLine & _
                            "                                AND CdLogradouro = {3}", _
                                            glfCdPaisLogradouro, _
                                            glfCdUFLogradouro, _
                                            Val(mskCdMunicipio.Text), _
                                            Val(mskCdLogradouro.Text)), _
                                            0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.snpEmFuncao, _
                                            glbPlataforma, _
                                            snpPosicaoLogradouro) Then Return

                        glfNrSegmento = snpPosicaoLogradouro("nrSegmento").Value

                    End If

                    ' A nonzero segment means a concrete position row is available, so its bairro,
                    ' CEP and street type become the address. Zero leaves the fields for manual
                    ' entry.
                    If glfNrSegmento <> 0 Then

                        'Carrega codigo do bairro somente de logradouro cadastrado.
                        Me.mskCdBairro.Text = snpPosicaoLogradouro("cdBairro").Value

                        'Monta endereço na tela.
                        Me.mskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), _
                            CStr(glfCdUFLogradouro), _
                            CStr(Val(Me.mskCdMunicipio.Text)), _
                            snpPosicaoLogradouro("cdBairro").Value)

                        Me.mskCdCep.Text = snpPosicaoLogradouro("cdCep").Value

                        glfNrSegmento = snpPosicaoLogradouro("nrSegmento").Value


                        ' The address is the trimmed street-type name, a space and the trimmed
                        ' logradouro name. Example: type "Rua" and name "Central" give "Rua
                        ' Central".
                        Me.txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLogradouro("cdTipoLogradouro").Value)) & _
                            " " & RTrim(glfNmLogradouro)

                        snpPosicaoLogradouro.Close()

                        'Não permite alterar o logradouro.
                        Me.txtDsEndereco.Enabled = False
                        Me.mskCdBairro.Enabled = False
                        Me.mskCdCep.Enabled = False

                        supVoltaCampo(txtDsComplemento)

                    Else

                        supVoltaCampo(Me.mskCdLogradouro)

                    End If


                End If


            End If

            ' Final focus choice. Without a segment, the user stays on the logradouro code. With
            ' one, focus moves on to the complement, the first field still editable.
            If glfNrSegmento = 0 Then
                supVoltaCampo(Me.mskCdLogradouro)
            Else
                supVoltaCampo(Me.txtDsComplemento)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub mskCdSindicatoHomologanet_Leave()
        Try

            If Me.mskDtBaseCategoria.Text <> "" _
              AndAlso (IsNull(Me.mskCdSindicatoHomologanet.Text) = True Or Me.mskCdSindicatoHomologanet.Text = "") Then
                If supValidaCampo(Me.mskCdSindicatoHomologanet) = False Then Exit Sub
                If supCampoPreenchido(Me.mskCdSindicatoHomologanet) = False Then Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '------------------------------------------------------------------
    Public Sub mskDtBaseCategoria_Leave()
        Try

            If Me.mskCdSindicatoHomologanet.Text <> "" _
              AndAlso (IsNull(Me.mskDtBaseCategoria.Text) = True Or Me.mskDtBaseCategoria.Text = "") Then
                If supValidaCampo(Me.mskDtBaseCategoria) = False Then Exit Sub
                If supCampoPreenchido(Me.mskDtBaseCategoria) = False Then Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub txtCdMunicipio_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Reset so that ConsultaTabela does not receive a value left in this global by an
            ' earlier call.
            glbParametro = ""

            ConsultaTabela("Municipio", "")

            If glbItemSelect <> "" Then
                ' The four values must be read in this order. Reading them in another order would
                ' put the UF into the country field, or the name into the code.
                mskCdMunicipio.Text = supRetiraRetorno()
                Me.mskCdMunicipio.Description = supRetiraRetorno()
                glfCdUFLogradouro = supRetiraRetorno
                glfCdPaisLogradouro = supRetiraRetorno
                lblNmPais.Caption = ProcuraPais(CStr(glfCdPaisLogradouro))

                ' ProcuraUF's result is stored in glbItemSelect before the two supRetiraRetorno
                ' calls. The first value they return is overwritten, and only the second is
                ' appended to the label after "  -  ".
                glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                lblNmPais.Caption += "  -  " & glbSQL

                supVoltaCampo(Me.mskCdLogradouro)
            Else
                supVoltaCampo(Me.mskCdMunicipio)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub mskCdSindicato_ButtonClick()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Sindicato"
            glbNomeTabela = "Sindicato"
            glbCampo = "[CdSindicato] [DsSindicato]"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "CdSindicato"
            glbSQL = "SELECT * FROM Sindicato ORDER BY DsSindicato"

            ' The lookup reads the globals set just above, so they must all be assigned before
            ' this call.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdSindicato.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(Me.mskCdSindicato)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '------------------------------------------------------------------
    Public Sub sbbButtonBar_Exclui()

        Try

            Dim stcSQLSindicato As String

            If Trim(Me.txtDsSindicato.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.txtDsSindicato)
                Exit Sub
            End If

            ' procuraSindicato returns nonzero when at least one Funcionario row carries this
            ' code. Deleting such a code is refused.
            If Me.mskCdSindicato.Text <> "" Then
                If procuraSindicato(Me.mskCdSindicato.Text) Then
                    supSMsgBox("Existe funcionário cadastrado neste sindicato.", 48)
                    supVoltaCampo(Me.txtDsSindicato)
                    Exit Sub
                End If
            End If

            If supConfirmaExclusao() = False Then Exit Sub

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            ' The code goes through Val, so a blank or non-numeric field becomes 0 in the WHERE
            ' clause.
            stcSQLSindicato = "DELETE * FROM Sindicato WHERE CdSindicato = " & Val(mskCdSindicato.Text)

            ' Opened after every check has passed, so a cancelled confirmation or a missing
            ' permission never leaves a transaction open.
            supBeginTrans()

            Try
                If Not supCreateRecordset(stcSQLSindicato, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.snpUpdate, _
                                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "EXC Sindicato-cdSindicato:" & Me.mskCdSindicato.Text)

                'Apaga o filtro
                DeletaFiltroResultadoCod(0, _
                                         0, _
                                         7)

                supCommitTrans()
            Catch
                ' The transaction is rolled back before the exception is rethrown. The outer Catch
                ' then reports it, and supLimpaForm is skipped, so the user still sees the record.
                supRollback()
                Throw
            End Try


            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub sbbButtonBar_Grava()

        Dim stcSQL As String
        Dim inModo As Short

        Try

            If Trim(Me.txtDsSindicato.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.txtDsSindicato)
                Exit Sub
            End If

            If Trim(Me.mskCdMunicipio.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdMunicipio)
                Exit Sub
            End If

            ' The municipality name is looked up again with the current country and UF, so a
            ' description left from an earlier municipality cannot pass this check.
            Me.mskCdMunicipio.Description = LeituraMunicipio(CStr(glfCdPaisLogradouro), _
                                                             CStr(glfCdUFLogradouro), _
                                                             CStr(Val(Me.mskCdMunicipio.Text)))

            If Me.mskCdMunicipio.Description = "" Then
                supSMsgBox("Município inválido.", 48)
                supVoltaCampo(Me.mskCdMunicipio)
                Exit Sub
            End If

            ' An empty logradouro code is treated as 0, meaning a manually typed address. Only
            ' nonzero codes must exist in the logradouro table.
            If Me.mskCdLogradouro.Text = "" Then
                Me.mskCdLogradouro.Text = "0"
            End If

            If IsNull(glfNrSegmento) = True Then
                glfNrSegmento = 0
            End If
            If Me.mskCdLogradouro.Text <> "0" Then

                glfNmLogradouro = ProcuraLogradouro(CStr(glfCdPaisLogradouro), _
                                                    CStr(glfCdUFLogradouro), _
                                                    CStr(Val(Me.mskCdMunicipio.Text)), _
                                                    Me.mskCdLogradouro.Text)

                If glfNmLogradouro = "" Then
                    supSMsgBox("Logradouro não cadastrado.", 48)
                    supVoltaCampo(Me.mskCdLogradouro)
                    Exit Sub
                End If

            End If


            If Trim(Me.txtDsEndereco.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.txtDsEndereco)
                Exit Sub
            End If

            ' An empty street number is saved as 0 rather than left blank.
            If Me.mskNrEndereco.Text = "" Then
                Me.mskNrEndereco.Text = "0"
            End If

            If Me.txtDsComplemento.Text = "" Then
                Me.txtDsComplemento.Clear()
            End If

            'CEP
            If Me.mskCdCep.Text = "" Or Val(Me.mskCdCep.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdCep)
                Me.mskCdCep.Clear()
                Exit Sub
            End If

            ' The CNPJ must pass three checks in turn: the fill check, a nonzero value and
            ' supValidaCGC.
            If supCampoPreenchido(Me.mskNrCGC) = False Then
                Me.mskNrCGC.Clear()
                Exit Sub
            End If
            If Val(Me.mskNrCGC.Text) = 0 Then
                supSMsgBox("Número CNPJ não está correto.", 48)
                supVoltaCampo(Me.mskNrCGC)
                Exit Sub
            End If
            If supValidaCGC(Me.mskNrCGC) = False Then
                supSMsgBox("Número CNPJ não está correto.", 48)
                supVoltaCampo(Me.mskNrCGC)
                Exit Sub
            End If

            ' The bairro is required and must resolve to a name inside the current municipality. A
            ' code from another municipality leaves the description empty and fails this check.
            If IsNull(Me.mskCdBairro.Text) = True Or Me.mskCdBairro.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdBairro)
                Exit Sub
            End If

            Me.mskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), _
                                                       CStr(glfCdUFLogradouro), _
                                                       CStr(Val(Me.mskCdMunicipio.Text)), _
                                                       CStr(Val(Me.mskCdBairro.Text)))

            If Trim(Me.mskCdBairro.Description) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdBairro)
                Exit Sub
            End If

            ' The Homologanet code and the base date must be both filled or both empty. Example: a
            ' date with no code shows the message and puts focus on the code.
            If Me.mskDtBaseCategoria.Text <> "" _
              AndAlso (IsNull(Me.mskCdSindicatoHomologanet.Text) = True Or Me.mskCdSindicatoHomologanet.Text = "") Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdSindicatoHomologanet)
                Exit Sub
            End If

            If Me.mskCdSindicatoHomologanet.Text <> "" _
              AndAlso (IsNull(Me.mskDtBaseCategoria.Text) = True Or Me.mskDtBaseCategoria.Text = "") Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskDtBaseCategoria)
                Exit Sub
            End If

            ' Reads every row flagged as the company default, to decide whether saving this record
            ' needs a warning or a prompt.
            stcSQL = " SELECT * " & _
                     "FROM SINDICATO " & _
                     "WHERE InSindicatoEmpresa = 1"

            Try


                If supCreateRecordset(stcSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpSindicato) <> 0 Then

                    ' These branches only warn, and the save continues. One warning appears when
                    ' no default exists and this record is not checked. The other appears when the
                    ' current record is the first default row and has just been unchecked.
                    If snpSindicato.EOF = True Then
                        'Não existe sindicato padrão

                        If Me.ChkInSindicatoEmpresa.Checked = False Then
                            'warning message:  must have at least one standard Sindicato for the Empresa
                            supSMsgBox("A Empresa deve possuir pelo menos um Sindicato Padrão cadastrado.", 64)
                        End If
                    Else
                        If Me.ChkInSindicatoEmpresa.Checked = False Then
                            If Me.mskCdSindicato.Text = snpSindicato("cdSindicato").Value Then
                                'warning message:  must have at least one standard Sindicato for the Empresa
                                supSMsgBox("A Empresa deve possuir pelo menos um Sindicato Padrão cadastrado.", 64)
                            End If

                        End If
                    End If


                    ' This record is checked while defaults already exist. With one default that
                    ' belongs to a different code, the user is asked. With more than one default,
                    ' the user is always asked. A yes clears the flag on every row, so this save
                    ' leaves this record as the only default. A no unchecks this record. Example:
                    ' default 5 and record 8 checked, then yes, gives 8 as the sole default.
                    If snpSindicato.RecordCount >= 1 And Me.ChkInSindicatoEmpresa.Checked = True Then

                        If snpSindicato.RecordCount = 1 Then
                            If (snpSindicato("cdSindicato").Value <> Me.mskCdSindicato.Text) Then
                                If supFMsgBox("Já existe um Sindicato Padrão para esta Empresa. Deseja alterá-lo?", _
                                              vbYesNo + vbQuestion, _
                                              0) = vbYes Then
                                    ' No WHERE clause, so InSindicatoEmpresa is reset to 0 on all
                                    ' Sindicato rows before this record is written with its own
                                    ' flag.
                                    stcSQL = "UPDATE Sindicato " & _
                                             "SET InSindicatoEmpresa = 0"

                                    Try
                                        If Not supCreateRecordset(stcSQL, _
                                                                  0, _
                                                                  glbDataBaseEmpresa, _
                                                                  glbDatabaseEmpresaODBC, _
                                                                  TipoRecordset.snpUpdate, _
                                                                  glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If


                                    Catch
                                        supRollback()
                                        Throw
                                    End Try

                                    supCommitTrans()


                                Else
                                    Me.ChkInSindicatoEmpresa.Checked = False
                                End If
                            End If
                        Else
                            If supFMsgBox("Já existe um Sindicato Padrão para esta Empresa. Deseja alterá-lo?", _
                                          vbYesNo + vbQuestion, _
                                          0) = vbYes Then
                                supBeginTrans()

                                stcSQL = "UPDATE Sindicato " & _
                                         "SET InSindicatoEmpresa = 0"

                                Try
                                    If Not supCreateRecordset(stcSQL, _
                                                              0, _
                                                              glbDataBaseEmpresa, _
                                                              glbDatabaseEmpresaODBC, _
                                                              TipoRecordset.snpUpdate, _
                                                              glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If


                                Catch
                                    supRollback()
                                    Throw
                                End Try

                                supCommitTrans()
                            Else
                                Me.ChkInSindicatoEmpresa.Checked = False
                            End If
                        End If

                    End If
                End If

            Finally
                ' Closes the default-flag recordset even when one of the branches above exits
                ' early.
                If snpSindicato IsNot Nothing Then snpSindicato.Close()
            End Try

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

            ' glfInIncluir chooses the statement. inModo records the choice so the log entry below
            ' reads INC for an insert and ALT for an update.
            If glfInIncluir Then
                inModo = 0
                stcSQL = "INSERT INTO Sindicato " & vbNewLine & _
                            "                    (" & vbNewLine & _
                                "                        CdSindicato" & vbNewLine & _
                                "                        ,DsSindicato" & vbNewLine & _
                                "                        ,CdMunicipio" & vbNewLine & _
                                "                        ,CdPais" & vbNewLine & _
                                "                        ,CdUF" & vbNewLine & _
                                "                        ,CdLogradouro" & vbNewLine & _
                                "                        ,NrSegmento" & vbNewLine & _
                                "                        ,DsEndereco" & vbNewLine & _
                                "                        ,DsComplemento" & vbNewLine & _
                                "                        ,NrEndereco" & vbNewLine & _
                                "                        ,CdBairro" & vbNewLine & _
                                "                        ,CdCEP" & vbNewLine & _
                                "                        ,CdSindicatoHomologanet" & vbNewLine & _
                                "                        ,DtBaseCategoria" & vbNewLine & _
                                "                        ,InSindicatoEmpresa" & vbNewLine & _
                                "                        ,NrCGC" & vbNewLine & _
                            "                    ) " & vbNewLine & _
                            "                    VALUES " & vbNewLine & _
                            "                    (" & vbNewLine & _
                                "                        {0}" & vbNewLine & _
                                "                        ,'{1}'" & vbNewLine & _
                                "                        ,{2}" & vbNewLine & _
                                "                        ,{3}" & vbNewLine & _
                                "                        ,{4}" & vbNewLine & _
                                "                        ,{5}" & vbNewLine & _
                                "                        ,{6}" & vbNewLine & _
                                "                        ,'{7}'" & vbNewLine & _
                                "                        ,'{8}'" & vbNewLine & _
                                "                        ,{9}" & vbNewLine & _
                                "                        ,{10}" & vbNewLine & _
                                "                        ,{11}" & vbNewLine & _
                                "                        ,{12}" & vbNewLine & _
                                "                        ,{13}" & vbNewLine & _
                                "                        ,{14}" & vbNewLine & _
                                "                        ,{15}" & vbNewLine & _
                            "                    )"

                ' Builds the value list in column order. Text fields have single quotes doubled,
                ' and an empty text becomes a single space. An empty municipality writes 0 for
                ' municipio, country and UF. An empty Homologanet code writes NULL. The base date
                ' is the mask text, "/" and the current year, formatted as mm/dd/yyyy. The CNPJ is
                ' zero-padded to 14 digits, so 1234 becomes "00000000001234".
                stcSQL = String.Format(stcSQL, _
                                       Val(Me.mskCdSindicato.Text), _
                                        If(Me.txtDsSindicato.Text = "" OrElse IsNull(Me.txtDsSindicato.Text) = True, " ", Replace(Me.txtDsSindicato.Text, "'", "''")), _
                                        If(Me.mskCdMunicipio.Text = "" OrElse IsNull(Me.mskCdMunicipio.Text) = True, 0, Val(Me.mskCdMunicipio.Text)), _
                                        If(Me.mskCdMunicipio.Text <> "" AndAlso IsNull(Me.mskCdMunicipio.Text) = False, glfCdPaisLogradouro, 0), _
                                        If(Me.mskCdMunicipio.Text <> "" AndAlso IsNull(Me.mskCdMunicipio.Text) = False, glfCdUFLogradouro, 0), _
                                        Val(Me.mskCdLogradouro.Text), _
                                        glfNrSegmento, _
                                        If(Me.txtDsEndereco.Text = "" OrElse IsNull(Me.txtDsEndereco.Text) = True, " ", Replace(Me.txtDsEndereco.Text, "'", "''")), _
                                        If(Me.txtDsComplemento.Text = "" OrElse IsNull(Me.txtDsComplemento.Text) = True, " ", Replace(Me.txtDsComplemento.Text, "'", "''")), _
                                        If(Me.mskNrEndereco.Text = "" OrElse IsNull(Me.mskNrEndereco.Text) = True, 0, Val(Me.mskNrEndereco.Text)), _
                                        Val(Me.mskCdBairro.Text), _
                                        If(Me.mskCdCep.Text = "" OrElse IsNull(Me.mskCdCep.Text) = True, 0, Val(Me.mskCdCep.Text)), _
                                        If(Me.mskCdSindicatoHomologanet.Text = "", "NULL", """" & supDuplicaAspas(Me.mskCdSindicatoHomologanet.Text) & """"), _
                                        If(Me.mskDtBaseCategoria.Text = "", "NULL", "'" & VB6Methods.Format6(Me.mskDtBaseCategoria.FormattedText & "/" & CStr(Year(Today)), "mm/dd/yyyy", 0, 0) & "'"), _
                                        Me.ChkInSindicatoEmpresa.Value, _
                                        VB6Methods.Format6(Val(Me.mskNrCGC.Text), "00000000000000", 0, 0))

            Else
                ' The update uses the same value rules as the insert, with the code moved to the
                ' WHERE clause, so the code itself is never changed by an update.
                inModo = -1
                stcSQL = "UPDATE Sindicato SET " & vbNewLine & _
                         "                        DsSindicato = '{0}'" & vbNewLine & _
                         "                        ,CdMunicipio = {1}" & vbNewLine & _
                         "                        ,CdPais = {2}" & vbNewLine & _
                         "                        ,CdUF = {3}" & vbNewLine & _
                         "                        ,CdLogradouro = {4}" & vbNewLine & _
                         "                        ,NrSegmento = {5}" & vbNewLine & _
                         "                        ,DsEndereco = '{6}'" & vbNewLine & _
                         "                        ,DsComplemento = '{7}'" & vbNewLine & _
                         "                        ,NrEndereco = {8}" & vbNewLine & _
                         "                        ,CdBairro = {9}" & vbNewLine & _
                         "                        ,CdCEP = {10}" & vbNewLine & _
                         "                        ,CdSindicatoHomologanet = {11}" & vbNewLine & _
                         "                        ,DtBaseCategoria = {12}" & vbNewLine & _
                         "                        ,InSindicatoEmpresa = {13}" & vbNewLine & _
                         "                        ,NrCGC = {14}" & vbNewLine & _
                         "                    WHERE CdSindicato = {15}"

                stcSQL = String.Format(stcSQL, _
                                        If(Me.txtDsSindicato.Text = "" OrElse IsNull(Me.txtDsSindicato.Text) = True, " ", Replace(Me.txtDsSindicato.Text, "'", "''")), _
                                       If(Me.mskCdMunicipio.Text = "" OrElse IsNull(Me.mskCdMunicipio.Text) = True, 0, Val(Me.mskCdMunicipio.Text)), _
                                       If(Me.mskCdMunicipio.Text <> "" AndAlso IsNull(Me.mskCdMunicipio.Text) = False, glfCdPaisLogradouro, 0), _
                                       If(Me.mskCdMunicipio.Text <> "" AndAlso IsNull(Me.mskCdMunicipio.Text) = False, glfCdUFLogradouro, 0), _
                                       Val(Me.mskCdLogradouro.Text), _
                                       glfNrSegmento, _
                                        If(Me.txtDsEndereco.Text = "" OrElse IsNull(Me.txtDsEndereco.Text) = True, " ", Replace(Me.txtDsEndereco.Text, "'", "''")), _
                                        If(Me.txtDsComplemento.Text = "" OrElse IsNull(Me.txtDsComplemento.Text) = True, " ", Replace(Me.txtDsComplemento.Text, "'", "''")), _
                                        If(Me.mskNrEndereco.Text = "" OrElse IsNull(Me.mskNrEndereco.Text) = True, 0, Val(Me.mskNrEndereco.Text)), _
                                        Val(Me.mskCdBairro.Text), _
                                        If(Me.mskCdCep.Text = "" OrElse IsNull(Me.mskCdCep.Text) = True, 0, Val(Me.mskCdCep.Text)), _
                                        If(Me.mskCdSindicatoHomologanet.Text = "", "NULL", """" & supDuplicaAspas(Me.mskCdSindicatoHomologanet.Text) & """"), _
                                        If(Me.mskDtBaseCategoria.Text = "", "NULL", "'" & VB6Methods.Format6(Me.mskDtBaseCategoria.FormattedText & "/" & CStr(Year(Today)), "mm/dd/yyyy", 0, 0) & "'"), _
                                        Me.ChkInSindicatoEmpresa.Value, _
                                        VB6Methods.Format6(Val(Me.mskNrCGC.Text), "00000000000000", 0, 0), _
                                        Val(Me.mskCdSindicato.Text))

            End If

            ' The write, its log entry and the filter cleanup share one transaction. A failure in
            ' any of them rolls all three back.
            supBeginTrans()

            Try
                If Not supCreateRecordset(stcSQL, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.snpUpdate, _
                                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, _
                                  If(inModo = 0, "INC", "ALT") _
                                  & " Sindicato-cdSindicato:" & Me.mskCdSindicato.Text)

                'Apaga o filtro
                DeletaFiltroResultadoCod(0, _
                                         0, _
                                         7)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try


            ' Reached only after a commit. Clearing the form returns it to its empty state for the
            ' next record.
            supLimpaForm(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub sbbButtonBar_Imprime()

        Dim stcCEP As String = ""
        ' A local recordset, separate from the class field, so printing does not disturb the row
        ' used by the navigation buttons.
        Dim snpSindicato As VBLibrary.DAORecordset

        Try

            If Not supCreateRecordset("SELECT * " & _
                                      "FROM Sindicato " & _
                                      "ORDER BY CdSindicato", _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpSindicato) Then Exit Sub

            If snpSindicato.EOF Then
                supSMsgBox("Tabela sindicato vazia.", 48)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            If supInicializaRelatorio(25, "<@" & _
                                      glbNomeEmpresa & _
                                      "@><@" & _
                                      VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                      "@>", Nothing) = False Then Exit Sub

            ImprimeCabecalho()


            Try
                Do While snpSindicato.EOF = False
                    If glbRelatorioCancelado = True Then Exit Do

                    If glbSaltouPagina Then ImprimeCabecalho()

                    ' Two-digit code, so 7 prints as "07".
                    glbColunas(1).dsTexto = VB6Methods.Format6(snpSindicato("cdSindicato").Value, "00", 0, 0)
                    glbColunas(2).dsTexto = "    "
                    glbColunas(3).dsTexto = snpSindicato("DsSindicato").Value
                    glbColunas(4).dsTexto = "   "
                    ' The stored CNPJ digits go through the punctuation mask, so 11222333000144
                    ' prints as "11.222.333/0001-44".
                    glbColunas(5).dsTexto = VB6Methods.Format6(snpSindicato("NrCGC").Value, "00\.000\.000\/0000\-00", 0, 0)
                    glbColunas(6).dsTexto = "   "
                    ' The municipality name is looked up per row with that row's own country and
                    ' UF, not the form's current values.
                    glbColunas(7).dsTexto = LeituraMunicipio(snpSindicato("cdPais").Value, _
                                                             snpSindicato("cdUF").Value, _
                                                             snpSindicato("cdMunicipio").Value)
                    supMontaImprimeLinhaDetalhe()

                    If glbSaltouPagina Then ImprimeCabecalho()

                    glbColunas(1).dsTexto = "  "
                    glbColunas(2).dsTexto = "    "
                    glbColunas(3).dsTexto = snpSindicato("DsEndereco").Value
                    glbColunas(4).dsTexto = "   "
                    glbColunas(5).dsTexto = snpSindicato("DsComplemento").Value
                    glbColunas(6).dsTexto = "   "
                    glbColunas(7).dsTexto = ProcuraBairro(snpSindicato("cdPais").Value, _
                                                          snpSindicato("cdUF").Value, _
                                                          snpSindicato("cdMunicipio").Value, _
                                                          snpSindicato("cdBairro").Value)
                    glbColunas(8).dsTexto = "   "

                    ' Str6 adds a leading space for positive numbers, and Trim removes it. A
                    ' hyphen is then inserted after the fifth character, so "12345678" prints as
                    ' "12345-678".
                    stcCEP = Trim(VB6Methods.Str6(snpSindicato("cdCep").Value))

                    If VB6Methods.Len6(stcCEP) > 5 Then stcCEP = Left(stcCEP, 5) & "-" & Mid(stcCEP, 6)

                    glbColunas(9).dsTexto = stcCEP

                    supMontaImprimeLinhaDetalhe()

                    If glbSaltouPagina Then ImprimeCabecalho()

                    glbColunas(1).dsTexto = "  "
                    glbColunas(2).dsTexto = "    "
                    glbColunas(3).dsTexto = If(Not IsNullOrEmpty(snpSindicato("CdSindicatoHomologanet").Value), _
                                               snpSindicato("CdSindicatoHomologanet").Value, _
                                               "")

                    glbColunas(4).dsTexto = "    "
                    glbColunas(5).dsTexto = If(Not IsNullOrEmpty(snpSindicato("DtBaseCategoria").Value), _
                                               VB6Methods.Format6(snpSindicato("DtBaseCategoria").Value, "mm/yyyy", 0, 0), _
                                               "")
                    glbColunas(6).dsTexto = "   "
                    ' A flag of 0 prints "Não", and any other value prints "Sim".
                    glbColunas(7).dsTexto = If(snpSindicato("InSindicatoEmpresa").Value = 0, "Não", "Sim")

                    supMontaImprimeLinhaDetalhe()

                    ' The empty line separates one Sindicato's block from the next.
                    Dim stcLinha As String = ""
                    supImprimeLinha(stcLinha, "")

                    snpSindicato.MoveNext()
                Loop
                supFinalizaRelatorio(Nothing)
            Finally
                snpSindicato.Close()
            End Try



        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            supLimpaForm(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_form()

            sequencia()

            supVoltaCampo(Me.mskCdSindicato)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub cmdPrimeiroSindicato_Click()

        Try
            cmdPrimeiroSindicato.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                                      "FROM Sindicato " & _
                                      "ORDER BY CdSindicato", _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpSindicato) Then Exit Sub

            Try
                ' An empty table leaves the form as it is. The button is re-enabled and focus
                ' returns to the code.
                If snpSindicato.EOF Then
                    supVoltaCampo(Me.mskCdSindicato)
                    cmdPrimeiroSindicato.Enabled = True
                    Exit Sub
                End If

                ' Reads the open snpSindicato row into the controls, so it must run before the
                ' Finally closes the recordset.
                TestaSindicatoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, _
                                                                            False, _
                                                                            False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, _
                                                                           False, _
                                                                           False)

                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdSindicato.Enabled = False
                supVoltaCampo(Me.txtDsSindicato)
                cmdPrimeiroSindicato.Enabled = True
                glfInIncluir = 0

            Finally
                snpSindicato.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub cmdProximoSindicato_Click()

        Try
            cmdProximoSindicato.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                                      "FROM Sindicato " & _
                                      "WHERE CdSindicato > " & Val(Me.mskCdSindicato.Text) & _
                                      " ORDER BY CdSindicato ", _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpSindicato) Then Exit Sub

            Try
                ' Past the last code, the current record stays. Focus goes to the code field if it
                ' is still editable, or to the name otherwise.
                If snpSindicato.EOF Then
                    cmdProximoSindicato.Enabled = True
                    If Me.mskCdSindicato.Enabled Then
                        supVoltaCampo(Me.mskCdSindicato)
                    Else
                        supVoltaCampo(Me.txtDsSindicato)
                    End If
                    Exit Sub
                End If

                TestaSindicatoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdSindicato.Enabled = False
                supVoltaCampo(Me.txtDsSindicato)
                cmdProximoSindicato.Enabled = True
                glfInIncluir = 0

            Finally
                snpSindicato.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub cmdSindicatoAnterior_Click()

        Try
            cmdSindicatoAnterior.Enabled = False

            If Not supCreateRecordset("SELECT * " & _
                                      "FROM Sindicato " & _
                                      "WHERE CdSindicato IN (" & _
                                            "SELECT max(cdSindicato) " & _
                                             "FROM Sindicato " & _
                                             "WHERE CdSindicato < " & Val(Me.mskCdSindicato.Text) & ")", _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpSindicato) Then Exit Sub

            Try

                If snpSindicato.EOF Then
                    cmdSindicatoAnterior.Enabled = True
                    If Me.mskCdSindicato.Enabled Then
                        supVoltaCampo(Me.mskCdSindicato)
                    Else
                        supVoltaCampo(Me.txtDsSindicato)
                    End If
                    Exit Sub
                End If

                TestaSindicatoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdSindicato.Enabled = False
                supVoltaCampo(Me.txtDsSindicato)
                cmdSindicatoAnterior.Enabled = True
                glfInIncluir = 0
            Finally
                snpSindicato.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub cmdUltimoSindicato_Click()

        Try
            cmdUltimoSindicato.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                                      "FROM Sindicato " & _
                                      "ORDER BY CdSindicato DESC", _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpEmFuncao, _
                                      glbPlataforma, _
                                      snpSindicato) Then Exit Sub
            Try
                If snpSindicato.EOF Then
                    supVoltaCampo(Me.mskCdSindicato)
                    cmdUltimoSindicato.Enabled = True
                    Exit Sub
                End If

                TestaSindicatoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Limpa").Enabled = True
                Me.mskCdSindicato.Enabled = False
                supVoltaCampo(Me.txtDsSindicato)
                cmdUltimoSindicato.Enabled = True
                glfInIncluir = 0
            Finally
                snpSindicato.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Private Sub ConsultaPosicao()

        ConsultaPosicaoLogradouro(CStr(glfCdPaisLogradouro), _
                                    CStr(glfCdUFLogradouro), _
                                    CStr(Val(Me.mskCdMunicipio.Text)), _
                                    CStr(Val(Me.mskCdLogradouro.Text)))

        If glbItemSelect <> "" Then

            'Se teve consulta na posiçao do logradouro, retorna
            'Nr.Segmento
            glfNrSegmento = glbItemSelect

            ' Re-reads the row for the chosen segment, so the bairro, CEP and street type come
            ' from that exact segment and not from the first one.
            If (Not supCreateRecordset(String.Format("SELECT TOP 1 * " & vbNewLine & _
                "                FROM PosicaoLogradouro " & vbNewLine & _
                "                WHERE CdPais = {0} " & vbNewLine & _
                "                    AND cdUf = {1} " & vbNewLine & _
                "                    AND cdMunicipio = {2} " & vbNewLine & _
                "                    AND CdLogradouro = {3} " & vbNewLine & _
                "                    AND NrSegmento = {4}", _
                                glfCdPaisLogradouro, _
                                glfCdUFLogradouro, _
                                Val(mskCdMunicipio.Text), _
                                Val(mskCdLogradouro.Text), _
                                glfNrSegmento), _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpEmFuncao, _
                                glbPlataforma, _
                                snpPosicaoLogradouro)) = 0 Then

                Try
                    Me.mskCdBairro.Text = snpPosicaoLogradouro("cdBairro").Value 'Carrega codigo do bairro somente de logradouro cadastrado.
                    'Monta endereço na tela.
                    Me.mskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), _
                        CStr(glfCdUFLogradouro), _
                        CStr(Val(Me.mskCdMunicipio.Text)), _
                        snpPosicaoLogradouro("cdBairro").Value)

                    Me.txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLogradouro("cdTipoLogradouro").Value)) & _
                        " " & RTrim(glfNmLogradouro)

                    Me.mskCdCep.Text = snpPosicaoLogradouro("cdCep").Value
                    glfNrSegmento = snpPosicaoLogradouro("nrSegmento").Value

                    'Não permite alterar o logradouro.
                    Me.txtDsEndereco.Enabled = False
                    Me.mskCdBairro.Enabled = False
                    Me.mskCdCep.Enabled = False

                Finally
                    snpPosicaoLogradouro.Close()
                End Try


            End If

        Else
            'Logradouro não teve posição informada
            glfNrSegmento = 0
        End If


    End Sub

    '------------------------------------------------------------------
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            If Not supCreateRecordset("SELECT " & _
                "Empresa.*, CdMunicipio, cdPais, cdUF " & _
                "FROM Empresa" _
                & ",Filial where Empresa.CdFilial = Filial.CdFilial", _
                0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.snpEmFuncao, _
                glbPlataforma, _
                snpEmpresa) Then Return

            If snpEmpresa.EOF Then
                snpEmpresa.Close()
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If


            ' These defaults let municipality, bairro and logradouro lookups run before any record
            ' or municipality has been chosen.
            glfCdPaisLogradouro = snpEmpresa("cdPais").Value
            glfCdUFLogradouro = snpEmpresa("cdUF").Value

            Limpa_form()

            sequencia()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If snpEmpresa IsNot Nothing Then snpEmpresa.Close()
        If snpPosicaoLogradouro IsNot Nothing Then snpPosicaoLogradouro.Close()

    End Sub

    '------------------------------------------------------------------
    Private Sub ImprimeCabecalho()

        Dim stcCabec As String

        stcCabec = "Cd    Nome                             CNPJ                    Cidade                  "
        supImprimeLinha(stcCabec, "")

        stcCabec = "      Endereço                         Complemento            Bairro                Cep"
        supImprimeLinha(stcCabec, "")

        stcCabec = "      Código Homolognet                Data Base              Sind. Padrão             "
        supImprimeLinha(stcCabec, "")

        stcCabec = ""
        supImprimeLinha(stcCabec, "")
    End Sub

    '------------------------------------------------------------------
    Private Sub Leitura()

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        Me.mskCdSindicato.Enabled = False
        glfInIncluir = 0

        If Not supCreateRecordset("SELECT TOP 1 * " & _
                                  "FROM Sindicato " & _
                                  "WHERE CdSindicato = " & Val(Me.mskCdSindicato.Text), _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpEmFuncao, _
                                  glbPlataforma, _
                                  snpSindicato) Then Return

        Try
            If snpSindicato.EOF Then
                ' -1 makes glfInIncluir nonzero, so Grava will build an INSERT for this code.
                glfInIncluir = -1
                Exit Sub
            End If

            TestaSindicatoLido()

        Finally
            snpSindicato.Close()
        End Try

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        supVoltaCampo(Me.txtDsSindicato)


    End Sub

    '------------------------------------------------------------------
    Private Sub Limpa_form()


        Try

            Me.mskCdSindicato.Clear()
            Me.txtDsSindicato.Clear()
            Me.lblNmPais.Caption = ""
            Me.mskCdLogradouro.Clear()
            Me.txtDsEndereco.Clear()
            Me.txtDsComplemento.Clear()
            Me.mskNrEndereco.Clear()
            Me.mskCdCep.Clear()
            Me.mskCdBairro.Clear()
            Me.mskCdMunicipio.Clear()
            Me.mskNrCGC.Clear()
            Me.ChkInSindicatoEmpresa.Value = 0
            Me.mskDtBaseCategoria.Clear()
            Me.mskCdSindicatoHomologanet.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.mskCdSindicato.Enabled = True
            Me.txtDsEndereco.Enabled = True
            Me.mskCdMunicipio.Enabled = True
            Me.mskCdBairro.Enabled = True
            Me.mskCdCep.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub MskCdBairro_Leave()
        Try

            If supValidaCampo(Me.mskCdBairro) = False Then Exit Sub

            If supCampoPreenchido(Me.mskCdBairro) = False Then
                Me.mskCdBairro.Description = ""
                Exit Sub
            End If

            Me.mskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), _
                                                       CStr(glfCdUFLogradouro), _
                                                       CStr(Val(Me.mskCdMunicipio.Text)), _
                                                       CStr(Val(Me.mskCdBairro.Text)))

            'Bairro deve estar cadastrado.
            If Me.mskCdBairro.Description = "" Then
                supSMsgBox("Bairro não cadastrado.", 48)
                supVoltaCampo(Me.mskCdBairro)
                Me.mskCdBairro.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub mskcdCep_Leave()
        Try

            If supValidaCampo(Me.mskCdCep) = False Then Exit Sub
            If Me.mskCdCep.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdCep)
                Exit Sub
            End If

            If Val(Me.mskCdCep.Text) = 0 Then
                supSMsgBox("Informe o Código do CEP.", 48)
                supVoltaCampo(Me.mskCdCep)
                Me.mskCdCep.Clear()
                Exit Sub
            End If


            If Me.mskCdCep.Text = "" Then
                Me.mskCdCep.Text = "0"
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub mskCdLogradouro_Leave()

        Try

            If supValidaCampo(Me.mskCdLogradouro) = False Then Exit Sub

            If Me.mskCdLogradouro.Text = "" Then
                Me.mskCdLogradouro.Text = "0"
            End If

            ' The fields are unlocked and cleared only if they were locked, so a manual address
            ' the user already typed is kept.
            If Val(Me.mskCdLogradouro.Text) = 0 Then
                If Me.txtDsEndereco.Enabled = False Then
                    Me.txtDsEndereco.Enabled = True
                    Me.mskCdBairro.Enabled = True
                    Me.mskCdCep.Enabled = True
                    Me.txtDsEndereco.Clear()
                    Me.mskCdBairro.Clear()
                    Me.mskCdCep.Clear()
                    supVoltaCampo(Me.txtDsEndereco)
                End If
            Else

                'Se o logradouro estiver cadastrado, 
                'a funcao retorna o nome do logradouro

                'Testa se o logradouro digitado está cadastrado
                glfNmLogradouro = ProcuraLogradouro(CStr(glfCdPaisLogradouro), _
                                                    CStr(glfCdUFLogradouro), _
                                                    CStr(Val(Me.mskCdMunicipio.Text)), _
                                                    Me.mskCdLogradouro.Text)

                'Se o logradouro a ser incluido nao estiver  
                'cadastrado na tab. Logradouro retorna segmento zero.
                If glfNmLogradouro = "" Then
                    supSMsgBox("Logradouro não cadastrado.", 48)
                    supVoltaCampo(Me.mskCdLogradouro)
                    Me.mskCdLogradouro.Clear()
                    Exit Sub
                End If

                ' This first query only tests whether a position row exists. It is closed right
                ' away, before the TOP 2 query reuses the shared recordset.
                If Not supCreateRecordset(String.Format("SELECT TOP 1 * " & vbNewLine & _
                    "                        FROM PosicaoLogradouro " & vbNewLine & _
                    "                        WHERE CdPais = {0} " & vbNewLine & _
                    "                            AND cdUf = {1} " & vbNewLine & _
                    "                            AND cdMunicipio = {2} " & vbNewLine & _
                    "                            AND CdLogradouro = {3}", _
                                glfCdPaisLogradouro, _
                                glfCdUFLogradouro, _
                                Val(mskCdMunicipio.Text), _
                                Val(mskCdLogradouro.Text)), _
                                0, _
                                glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpEmFuncao, _
                                glbPlataforma, _
                                snpPosicaoLogradouro) Then Return

                'Verifica quantos segmentos o logradouro possui
                '------------------------------------------------------------------
                If snpPosicaoLogradouro.EOF = False Then
                    'Conta a quantidade de segmentos, se for menor ou igual a 1, monta logradouro na tela automaticamente
                    'Se for maior que 1, chama programa de consulta posição.
                    snpPosicaoLogradouro.Close()

                    ' TOP 2 with MoveLast below gives a RecordCount of 1 or 2, which is enough to
                    ' tell a single segment from several.
                    If Not supCreateRecordset(String.Format("SELECT TOP 2 * " & vbNewLine & _
                        "                            FROM PosicaoLogradouro " & vbNewLine & _
                        "                            WHERE CdPais = {0} " & vbNewLine & _
                        "                                AND cdUf = {1} " & vbNewLine & _
                        "                                AND cdMunicipio = {2} " & vbNewLine & _
                        "                                AND CdLogradouro = {3}", _
                                        glfCdPaisLogradouro, _
                                        glfCdUFLogradouro, _
                                        Val(mskCdMunicipio.Text), _
                                        Val(mskCdLogradouro.Text)), _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        TipoRecordset.snpEmFuncao, _
                                        glbPlataforma, _
                                        snpPosicaoLogradouro) Then Return

                    snpPosicaoLogradouro.MoveLast(0)

                    ' Several segments: the recordset is closed before ConsultaPosicao reopens it
                    ' for the chosen segment.
                    If snpPosicaoLogradouro.RecordCount > 1 _
                      AndAlso snpPosicaoLogradouro.EOF = False Then
                        'Pesquisa o Logradouro.
                        snpPosicaoLogradouro.Close()
                        ConsultaPosicao()
                    Else
                        snpPosicaoLogradouro.Close()

                        ' Single segment: the recordset is reopened at its first row, so
                        ' nrSegmento and the fields read below come from that row.
                        If Not supCreateRecordset(String.Format("SELECT TOP 1 * " & vbNewLine & _
                            "                                FROM PosicaoLogradouro " & vbNewLine & _
                            "                                WHERE CdPais = {0} " & vbNewLine & _
                            "                                    AND cdUf = {1} " & vbNewLine & _
                            "                                    AND cdMunicipio = {2} " & vbNewLine & _
                            "                                    AND CdLogradouro = {3}", _
                                            glfCdPaisLogradouro, _
                                            glfCdUFLogradouro, _
                                            Val(mskCdMunicipio.Text), _
                                            Val(mskCdLogradouro.Text)), _
                                            0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.snpEmFuncao, _
                                            glbPlataforma, _
                                            snpPosicaoLogradouro) Then Return

                        glfNrSegmento = snpPosicaoLogradouro("nrSegmento").Value

                    End If

                    ' A nonzero segment fills the bairro, CEP and address from the open position
                    ' row and locks them. Zero sends the user back to the logradouro code.
                    If glfNrSegmento <> 0 Then

                        Me.mskCdBairro.Text = snpPosicaoLogradouro("cdBairro").Value
                        'Carrega codigo do bairro somente de logradouro cadastrado.

                        'Monta endereço na tela.
                        Me.mskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), _
                            CStr(glfCdUFLogradouro), _
                            CStr(Val(Me.mskCdMunicipio.Text)), _
                            snpPosicaoLogradouro("cdBairro").Value)

                        Me.mskCdCep.Text = snpPosicaoLogradouro("cdCep").Value

                        glfNrSegmento = snpPosicaoLogradouro("nrSegmento").Value

                        Me.txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLogradouro("cdTipoLogradouro").Value)) & _
                            " " & RTrim(glfNmLogradouro)

                        snpPosicaoLogradouro.Close()

                        'Não permite alterar o logradouro.
                        Me.txtDsEndereco.Enabled = False
                        Me.mskCdBairro.Enabled = False
                        Me.mskCdCep.Enabled = False

                        supVoltaCampo(txtDsComplemento)
                    Else
                        supVoltaCampo(Me.mskCdLogradouro)

                    End If
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub mskCdSindicato_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdProximoSindicato Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdSindicatoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroSindicato Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdUltimoSindicato Then Exit Sub


            If supValidaCampo(Me.mskCdSindicato) = False Then Exit Sub

            ' A code of 0 counts as empty, so codes start at 1, the same lower bound used by
            ' sequencia.
            If Me.mskCdSindicato.Text = "" _
            Or Val(Me.mskCdSindicato.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.mskCdSindicato)
                Exit Sub
            End If

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub mskNrCGC_Leave()

        Try

            If supValidaCampo(Me.mskNrCGC) = False Then Exit Sub

            If supCampoPreenchido(Me.mskNrCGC) = False Then Exit Sub

            If supValidaCGC(Me.mskNrCGC) = False _
                Or Val(Me.mskNrCGC.Text) = 0 Then
                VB6Methods.MsgBox6("Número CNPJ não está correto.", MsgBoxStyle.Exclamation, Nothing)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub mskNrEndereco_Leave()

        Try

            If supValidaCampo(Me.mskNrEndereco) = False Then Exit Sub

            If Me.mskNrEndereco.Text = "" Then
                Me.mskNrEndereco.Text = "0"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Private Function procuraSindicato(ByVal mskCdSindicato As Object) As Short

        Dim snpFuncionario As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT CdSindicato " & _
                                  "FROM Funcionario " & _
                                  "WHERE CdSindicato = " & Val(mskCdSindicato), _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpEmFuncao, _
                                  glbPlataforma, _
                                  snpFuncionario) Then Return 0

        Try
            Return Not snpFuncionario.EOF
        Finally
            snpFuncionario.Close()
        End Try

    End Function

    '------------------------------------------------------------------
    Private Sub sequencia()

        Dim snpSequencia As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT MAX(CdSindicato) AS UltimoSindicato " & _
                                  "FROM Sindicato ", 0, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   TipoRecordset.snpEmFuncao, _
                                   glbPlataforma, _
                                   snpSequencia) Then Exit Sub

        Try
            If Not IsNull(snpSequencia("UltimoSindicato").Value) Then
                If snpSequencia("UltimoSindicato").Value + 1 > 999 Then
                    ProcuraCodigoLivre()
                Else
                    mskCdSindicato.Text = snpSequencia("UltimoSindicato").Value + 1
                End If
            Else
                mskCdSindicato.Text = "1"
            End If
        Finally
            snpSequencia.Close()
        End Try
    End Sub

    '------------------------------------------------------------------
    Private Sub TestaSindicatoLido()
        mskCdSindicato.Text = snpSindicato("cdSindicato").Value
        If IsNullOrEmpty(snpSindicato("CdSindicatoHomologanet").Value) Then
            Me.mskCdSindicatoHomologanet.Clear()
        Else
            mskCdSindicatoHomologanet.Text = snpSindicato("CdSindicatoHomologanet").Value
        End If
        If IsNullOrEmpty(snpSindicato("DtBaseCategoria").Value) Then
            Me.mskDtBaseCategoria.Clear()
        Else
            ' Characters 1–2 and 4–5 of the stored date text are joined for the four-digit mask.
            ' Text starting "03/15" gives "0315". Grava adds the current year back when it saves.
            mskDtBaseCategoria.Text = Mid(snpSindicato("DtBaseCategoria").Value, 1, 2) & _
                                      Mid(snpSindicato("DtBaseCategoria").Value, 4, 2)
        End If
        If IsNullOrSpace(snpSindicato("DsSindicato").Value) Then
            Me.txtDsSindicato.Clear()
        Else
            Me.txtDsSindicato.Text = snpSindicato("DsSindicato").Value
        End If
        If IsNull(snpSindicato("InSindicatoEmpresa").Value) Then
            Me.ChkInSindicatoEmpresa.Value = 0
        Else
            Me.ChkInSindicatoEmpresa.Value = snpSindicato("InSindicatoEmpresa").Value
        End If
        ' A zero or null country leaves the label empty. A set country shows its name, and the UF
        ' name is appended below when a UF is present.
        If IsNullOrZero(snpSindicato("cdPais").Value) Then
            glfCdPaisLogradouro = 0
            lblNmPais.Caption = ""
        Else
            glfCdPaisLogradouro = snpSindicato("cdPais").Value
            lblNmPais.Caption = ProcuraPais(CStr(glfCdPaisLogradouro))
        End If
        If IsNullOrZero(snpSindicato("cdUF").Value) Then
            glfCdUFLogradouro = 0
        Else
            glfCdUFLogradouro = snpSindicato("cdUF").Value

            glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lblNmPais.Caption += "  -  " & glbSQL
        End If

        ' A missing municipality shows "0" with no name. Bairro lookups then run with municipality
        ' 0.
        If IsNullOrZero(snpSindicato("cdMunicipio").Value) Then
            Me.mskCdMunicipio.Text = "0"
            Me.mskCdMunicipio.Description = ""
        Else
            mskCdMunicipio.Text = snpSindicato("cdMunicipio").Value
            Me.mskCdMunicipio.Description = LeituraMunicipio(CStr(glfCdPaisLogradouro), _
                                                             CStr(glfCdUFLogradouro), _
                                                             CStr(Val(Me.mskCdMunicipio.Text)))
        End If

        If IsNullOrEmpty(snpSindicato("cdLogradouro").Value) = False Then
            mskCdLogradouro.Text = snpSindicato("cdLogradouro").Value
        End If
        If IsNullOrSpace(snpSindicato("DsEndereco").Value) Then
            Me.txtDsEndereco.Clear()
        Else
            Me.txtDsEndereco.Text = snpSindicato("DsEndereco").Value
        End If

        If IsNullOrSpace(snpSindicato("DsComplemento").Value) Then
            Me.txtDsComplemento.Clear()
        Else
            Me.txtDsComplemento.Text = snpSindicato("DsComplemento").Value
        End If
        If IsNullOrZero(snpSindicato("NrEndereco").Value) Then
            Me.mskNrEndereco.Text = "0"
        Else
            Me.mskNrEndereco.Text = snpSindicato("NrEndereco").Value
        End If

        If IsNullOrZero(snpSindicato("cdBairro").Value) Then
            Me.mskCdBairro.Text = "0"
            Me.mskCdBairro.Description = ""
        Else
            Me.mskCdBairro.Text = snpSindicato("cdBairro").Value 'Carrega codigo do bairro somente de logradouro cadastrado.
            Me.mskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), _
                                                       CStr(glfCdUFLogradouro), _
                                                       CStr(Val(Me.mskCdMunicipio.Text)), _
                                                       CStr(Val(Me.mskCdBairro.Text)))
        End If

        If IsNullOrZero(snpSindicato("cdCep").Value) Then
            Me.mskCdCep.Text = "0"
        Else
            Me.mskCdCep.Text = snpSindicato("cdCep").Value
        End If
        If IsNullOrZero(snpSindicato("NrCGC").Value) Then
            Me.mskNrCGC.Text = "0"
        Else
            Me.mskNrCGC.Text = snpSindicato("NrCGC").Value
        End If

        ' A registered logradouro code locks the address fields on load, the same way a lookup
        ' does, so an edit cannot change an address that came from a position row.
        glfLogradouroAnt = snpSindicato("cdLogradouro").Value
        If snpSindicato("cdLogradouro").Value > 0 Then
            'Não permite alterar o logradouro.
            Me.txtDsEndereco.Enabled = False
            Me.mskCdBairro.Enabled = False
            Me.mskCdCep.Enabled = False
            supVoltaCampo(Me.txtDsComplemento)
        End If


    End Sub


    '------------------------------------------------------------------
    Public Sub txtCdMunicipio_Enter()

        Try

            If glfCdPaisLogradouro = 0 Then glfCdPaisLogradouro = snpEmpresa("cdPais").Value
            If glfCdUFLogradouro = 0 Then glfCdUFLogradouro = snpEmpresa("cdUF").Value
            glfcCPaisAnt = glfCdPaisLogradouro   'salva o conteudo inicial do cdpais
            glfCdUFAnt = glfCdUFLogradouro       'salva o conteudo inicial do cduf
            glfCdMunicipioAnt = Val(Me.mskCdMunicipio.Text)    'salva o conteudo inicial do cdmunicipio

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------
    Public Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short)

        Try

            If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = 8 Then
            Else
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub txtCdMunicipio_Leave()

        Try

            ' Clearing the field clears its name and the country/UF label, so the stale text does
            ' not remain on screen.
            If Me.mskCdMunicipio.Text = "" Then
                Me.mskCdMunicipio.Description = ""
                lblNmPais.Caption = ""
            End If

            If supValidaCampo(Me.mskCdMunicipio) = False Then Exit Sub

            If supCampoPreenchido(Me.mskCdMunicipio) = False Then Exit Sub

            ' Reset before the lookup so that an earlier description cannot survive a lookup that
            ' fails.
            Me.mskCdMunicipio.Description = ""

            glbItemSelect = ConsultaCidade(Me.mskCdMunicipio.Text)

            'Não há cidade cadastrada.
            If glbItemSelect = "0" Then
                supSMsgBox("Cidade não cadastrada.", 48)
                supVoltaCampo(Me.mskCdMunicipio)
                Me.mskCdMunicipio.Clear()
                Exit Sub
            End If

            If glbItemSelect = "" Then
                supVoltaCampo(Me.mskCdMunicipio)
                Exit Sub
            End If


            Me.mskCdMunicipio.Text = supRetiraRetorno()
            Me.mskCdMunicipio.Description = supRetiraRetorno()
            glfCdUFLogradouro = supRetiraRetorno
            glfCdPaisLogradouro = supRetiraRetorno
            lblNmPais.Caption = ProcuraPais(CStr(glfCdPaisLogradouro))

            glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lblNmPais.Caption += "  -  " & glbSQL

            supVoltaCampo(Me.mskCdLogradouro)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    '------------------------------------------------------------------
    Public Sub txtdsComplemento_Leave()
        Try

            Call supValidaCampo(Me.txtDsComplemento)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub txtdsEndereco_Leave()
        Try

            If supValidaCampo(Me.txtDsEndereco) = False Then Exit Sub

            If Me.txtDsEndereco.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.txtDsEndereco)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------
    Public Sub txtDsSindicato_Leave()
        Try

            If supValidaCampo(Me.txtDsSindicato) = False Then Exit Sub

            If Me.txtDsSindicato.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(Me.txtDsSindicato)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador, which the sup* helpers called throughout this class depend
    ''' on.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
