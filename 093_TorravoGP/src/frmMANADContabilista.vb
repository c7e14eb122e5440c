' Maintains the accountant records of the manardContabilista table, whose fields follow the MANAD
' I010 layout described below. Each record is keyed by a numeric code, edited on two tabs
' (identification and dates on the first, address and contacts on the second) and saved with
' hand-built SQL inside a transaction. The code field's Leave handler decides between insert and
' update through LocInclui, loads an existing row with MostraDados, and may lock the form when
' another company groups this one. Address lookups share the country and UF codes held in form
' fields and read their results from glbItemSelect. A street code can fill neighbourhood, CEP and
' street text from PosicaoLogradouro.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

Partial Friend Class frmMANADContabilista
    Inherits frmBase
    '*** Documentação sobre Layout 004 do Manad***
    '*** Registro I010 cadastro do Contabilistas ***
    'Campo 1 - Texto fixo contendo a identificação do Registro contendo as informações de identificação do contabilista
    '          Tamanho válido = 4 Caracteres.
    'Campo 2 - Código do Contabilista (texto)
    'Campo 3 - Nome do Contabilista
    'Campo 4 - Número de Inscrição no CNPJ do contabbilista, se ele não possui cnpj, repete o código do cpf
    'Campo 5 - Número de Inscrição do CPF do contabilista
    'Campo 6 - Número de Inscrição do contabilista no Conselho Regional de Contabilidade
    'Campo 7 - Data inicial da Prestação de serviço pelo contabilista para esta empresa
    'Campo 8 - Data Final da Prestação de serviço pelo contabilista para esta empresa
    'Campo 9 - Texto fixo contendo a equência do Registro de identificação do endereço do contabilista - I015



    'Layout 1.8
    'Registro I010: Identificação do Escritório Contabilista

    '       Campo 1 - Texto fixo contendo a identificação do Registro que contém as informações de identificação do contabilista
    '                 Tamanho válido = 4 caracteres
    '                 Conteúdo válido = I010
    '       Campo 2 - Código do Contabilista (Assinante) atribuído pela fonte pagadora. (texto) 
    '                 Tamanho válido = (1 a 20 caracteres).
    '       Campo 3 - Nome do contabilista
    '                 Tamanho máximo = 45 caracteres.
    '       Campo 4 - Número de Inscrição do CNPJ do Contabilista
    '                 Tamanho máximo = 14 Caracteres.
    '       Campo 5 - Número de Inscrição do CPF do contabilista
    '                 Tamanho máximo = 11 Caracteres.
    '       Campo 6 - Número de Inscrição do Contabilista no Conselho Regional de Contabilidade
    '                 Tamanho máximo = 10 Caracteres.
    '       Campo 7 - Data Inicial de prestação de serviço pelo Contabilista para esta empresa
    '                 Tamanho = 8 Caracteres
    '                 Formato = DDMMAAAA
    '       Campo 8 - Data Final de prestação de serviço pelo contabilista para esta empresa
    '                 Tamanho = 8 Caracteres
    '                 Formato = DDMMAAAA
    Dim LocTpInscricao As Short
    Dim locTabItens() As String '*** Variável com a estrutura da tabela MANAD_EMPRESA ***
    ''' <summary>
    ''' Last street code already handled; mskCdLogradouro_Leave returns early when the same non-zero
    ''' code is left again, so the street lookup and the address fill are not repeated.
    ''' </summary>
    Dim LocLogradouroAnt As Short
    ''' <summary>
    ''' Street name found by ProcuraLogradouro; ConsultaPosicao builds the address text from it, so
    ''' it must be set before ConsultaPosicao runs.
    ''' </summary>
    Dim locNmLogradouro As String
    ''' <summary>
    ''' Segment number of the chosen street in PosicaoLogradouro. Callers treat 0 as "no segment
    ''' chosen" and send focus back to the street code.
    ''' </summary>
    Dim LocNrSegmento As Short
    ''' <summary>
    ''' Country and UF codes used by every municipality, street and neighbourhood lookup. Form_Load
    ''' seeds them from the company's filial, and choosing a municipality replaces them. Grava saves
    ''' them as cdPais and cdUF.
    ''' </summary>
    Dim loccdPaisLogradouro As Short
    Dim loccdUFLogradouro As Short
    ''' <summary>
    ''' Country, UF and municipality snapshot taken when the municipality field or the address tab
    ''' is entered; txtCdMunicipio_Leave skips the lookup when all three still match.
    ''' </summary>
    Dim loccdPaisAnt As Short
    Dim loccdUFAnt As Short
    Dim loccdCidadeAnt As Double
    ''' <summary>
    ''' Both are set in Form_Load to the first day of glbDtRef's month, as a "01/mm/yyyy" string.
    ''' </summary>
    Dim LocDataInicio
    Dim LocDataFim
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Selects the save path in Grava: -1 builds an INSERT, any other value builds an UPDATE.
    ''' mskCdContabilista_Leave sets it to 0 when the code exists and to -1 when it does not.
    ''' </summary>
    Dim LocInclui As Short
    ''' <summary>
    ''' Company/filial row opened in Form_Load and read again in txtCdMunicipio_Enter for the
    ''' default country and UF. It stays open until Form_Unload and is reopened by
    ''' subBloqueiaEmpresaAgrupada.
    ''' </summary>
    Dim snpEmpresa As DAORecordset
    Dim snpContabilista As DAORecordset
    Dim SnpPosicaoLograd As DAORecordset
    ''' <summary>
    ''' The two values ProcuraUF returns, read in this order. locSigla is saved as sgUF, and both
    ''' are shown next to the country name.
    ''' </summary>
    Dim locSigla As String
    Dim locUF As String

    ''' <summary>
    ''' The Grava button is disabled while the form is closing, so a save cannot start during
    ''' unload.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            sbbButtonBar.set_ButtonEnabled("Grava", False)

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the neighbourhood lookup for the chosen municipality. If a row is picked, the code is
    ''' copied into the field and TAB moves focus on, so the next field's handlers run as if the
    ''' user had typed the value.
    ''' </summary>
    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        '***-------------------------------------------------------------------***
        '*** Evento: Clique do botão direito do mouse - Mask de pesquisa ***
        '*** Tabela: Bairro ***
        '***-------------------------------------------------------------------***
        Try

            ' Lets pending window messages run first, so the lookup window opens after any focus
            ' change that is still queued.
            DoEvents6()

            ' Neighbourhoods are filtered by municipality, so without a municipality code there is
            ' nothing to search.
            If Not supCampoPreenchido(txtCdMunicipio) Then
                Exit Sub
            End If

            ' Val normalises the municipality text to a number. For example " 0042" becomes 42
            ' before it is turned back into a string for the lookup.
            ConsultaBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)))
            supVoltaCampo(MskCdBairro)
            If glbItemSelect <> "" Then
                MskCdBairro.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the end date against the start date when the end field is left. An empty end date is
    ''' accepted here; Grava rejects it later.
    ''' </summary>
    Private Sub mskDtAte_Leave() Handles mskDtAte.Leave
        Try
            Dim temErro As Boolean = False

            If mskDtAte.Text = "" Then
                Exit Sub
            End If

            ' The comparison below needs a valid start date, so focus goes back to the start field
            ' instead of the end field.
            If Not IsDate6(mskDtDe.Text) Then
                supSMsgBox("Data Início não Informada", 48)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If

            ' supValidaCampo runs before ValidaData. A false result from it ends the handler
            ' without any date check.
            If Not supValidaCampo(mskDtAte) Then
                Exit Sub
            End If

            If Not (ValidaData(mskDtAte)) Then
                temErro = True
            End If

            If Not (temErro) Then
                ' An end date one day earlier than the start date gives the message and focus
                ' returns to the end field. An equal date passes.
                If CDate6(mskDtAte.Text) < CDate6(mskDtDe.Text) Then
                    supSMsgBox("Data Fim Menor que Data Início.", 48)
                    supVoltaCampo(mskDtAte)
                End If
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the start date when its field is left. An empty field is allowed here and only
    ''' caught by Grava.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Try


            If Not supValidaCampo(mskDtDe) Then
                Exit Sub
            End If

            If mskDtDe.Text = "" Then
                Exit Sub
            End If

            If Not (ValidaData(mskDtDe)) Then
                supVoltaCampo(mskDtDe)
            End If


        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub msknrInscConselho_Leave() Handles msknrInscConselho.Leave
        Try

            If Not supValidaCampo(msknrInscConselho) Then
                Exit Sub
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the global parameters read by the generic lookup supConsultaTabela, then copies the
    ''' chosen code back into the field.
    ''' </summary>
    Private Sub mskCdContabilista_ButtonClick() Handles mskCdContabilista.ButtonClick
        '***-------------------------------------------------------------------***
        '*** Evento: Clique do botão direito do mouse - Mask de pesquisa ***
        '*** Tabela: NomeTabela ***
        '***-------------------------------------------------------------------***

        Try
            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' An empty database name together with the company ODBC connect string points the
            ' lookup at the company database, which is where manardContabilista lives.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Relação de Contabilistas"
            glbNomeTabela = "manardContabilista"
            ' The bracketed field names, column headings and widths line up by position. The first
            ' column is the code, shown 8 wide, followed by name 30, start 12 and end 12.
            glbCampo = "[cdContabilista][nmContabilista][dtInicioPrestServico][dtFimPrestServico]"
            glbNomeColunas = "[Código][Nome][Início Serviço][Fim Serviço]"
            glbTamanhoColunas = "8 30 12 12"
            ' Names the column whose value the lookup returns. supRetiraRetorno reads that value
            ' into the code field.
            glbRetorno = "cdContabilista"
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM manardContabilista "
            glbSQL = glbSQL & " Order By cdContabilista"

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' TAB after the code is placed triggers mskCdContabilista_Leave, which loads the
                ' record and decides between insert and update.
                mskCdContabilista.Text = supRetiraRetorno()
                supVoltaCampo(mskCdContabilista)
                SendKeys("{TAB}", False)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a street from a list, then fills the address from the street's position
    ''' record.
    ''' </summary>
    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        '***-------------------------------------------------------------------***
        '*** Evento: Clique do botão direito do mouse - Mask de pesquisa ***
        '*** Tabela: Logradouro ***
        '***-------------------------------------------------------------------***
        Try
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The search is limited to the current country, UF and municipality codes, so a
            ' municipality should be chosen first.
            ConsultaLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)))
            If glbItemSelect <> "" Then
                mskCdLogradouro.Text = glbItemSelect
                ' Recording the picked code as already handled makes the street field's Leave
                ' handler return early instead of redoing this work.
                LocLogradouroAnt = mskCdLogradouro.Text
            Else
                supVoltaCampo(mskCdLogradouro)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The street name has to be in locNmLogradouro before ConsultaPosicao, which puts it
            ' in the address text.
            locNmLogradouro = ProcuraLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), mskCdLogradouro.Text)

            '*** Procura segmento do logradouro ***
            ConsultaPosicao()

            ' A segment of 0 means no position was chosen, so the user stays on the street code.
            ' Otherwise the address and CEP come from the segment and are locked, and focus jumps
            ' to the complement.
            If LocNrSegmento = 0 Then
                supVoltaCampo(mskCdLogradouro)
            Else
                txtdsEndereco.Enabled = False
                mskCdCep.Enabled = False
                supVoltaCampo(txtdsComplemento)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Normalises and checks the CNPJ when its field is left. supValidaCampo must pass first, and a
    ''' check-digit failure shows a message and returns focus.
    ''' </summary>
    Private Sub msknrInscricaoCNPJ_Leave() Handles msknrInscricaoCNPJ.Leave
        Try

            If Not supValidaCampo(msknrInscricaoCNPJ) Then
                Exit Sub
            End If

            ' An empty field becomes "0" before the checks that follow.
            If msknrInscricaoCNPJ.Text = "" Then
                msknrInscricaoCNPJ.Text = "0"
            End If

            If msknrInscricaoCNPJ.Text = "" Then
                msknrInscricaoCNPJ.Text = "000.000.000/0000-00"
            End If

            If msknrInscricaoCNPJ.Text = "" Then
                supSMsgBox("Número do CNPJ inválido!", 48)
                supVoltaCampo(msknrInscricaoCNPJ)
            Else
                If msknrInscricaoCNPJ.Text = "" Then
                    msknrInscricaoCNPJ.Text = "000.000.000/0000-00"
                End If
                If supValidaCampo(msknrInscricaoCNPJ) Then
                    ' supValidaCGC does the digit check. Its false result keeps the user in the
                    ' field until a valid number is typed.
                    If Not supValidaCGC(msknrInscricaoCNPJ) Then 'verifica se o Numero do CNPJ eh valido
                        supSMsgBox("Número do CNPJ inválido!", 48)
                        supVoltaCampo(msknrInscricaoCNPJ)
                    End If
                End If
            End If


        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the CNPJ field: field validation first, empty text replaced, then the CPF check
    ''' digits verified by supValidaCPF.
    ''' </summary>
    Private Sub msknrInscricaoCPF_Leave() Handles msknrInscricaoCPF.Leave
        Try

            If Not supValidaCampo(msknrInscricaoCPF) Then
                Exit Sub
            End If

            ' An empty CPF is filled with the zero mask pattern before validation.
            If msknrInscricaoCPF.Text = "" Then
                msknrInscricaoCPF.Text = "000.000.000-00"
            End If

            If msknrInscricaoCPF.Text = "" Then
                msknrInscricaoCPF.Text = "0"
            End If

            If msknrInscricaoCPF.Text = "" Then
                supSMsgBox("Número do CPF inválido!", 48)
                supVoltaCampo(msknrInscricaoCPF)
                Exit Sub
            End If

            If supValidaCampo(msknrInscricaoCPF) Then
                If Not supValidaCPF(msknrInscricaoCPF) Then 'verifica se o Numero do CPF eh valido
                    supSMsgBox("Número do CPF inválido!", 48)
                    supVoltaCampo(msknrInscricaoCPF)
                End If
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the municipality lookup and unpacks the selection into the municipality code, its
    ''' name, the UF code and the country code.
    ''' </summary>
    Private Sub txtCdMunicipio_ButtonClick() Handles txtCdMunicipio.ButtonClick
        '***---------------------------------------------------------------***
        '*** Evento: Clique do botão direito do mouse ***
        '*** Tabela: Municipio ***
        '***---------------------------------------------------------------***
        Try
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' On a pick, ConsultaTabela leaves a non-empty glbItemSelect. supRetiraRetorno then
            ' reads its values one by one.
            ConsultaTabela("Municipio", "")
            If glbItemSelect <> "" Then
                ' These four calls read the returned values in the order code, name, UF, country,
                ' so their order must not change.
                txtCdMunicipio.Text = supRetiraRetorno()
                lblnmMunicipio.Caption = supRetiraRetorno()
                loccdUFLogradouro = supRetiraRetorno()
                loccdPaisLogradouro = supRetiraRetorno()
                lblNmPais.Caption = ProcuraPais(CStr(loccdPaisLogradouro))

                ' ProcuraUF puts its result in glbItemSelect, so the next two supRetiraRetorno
                ' calls read the UF sigla and then the UF name. The caption then shows the country
                ' name, two spaces, a dash, the UF name, a slash and the sigla.
                glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))
                locSigla = supRetiraRetorno()
                locUF = supRetiraRetorno()
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & locUF & "/" & locSigla
                ' After a municipality is chosen the next step is the street code, so focus moves
                ' there.
                supVoltaCampo(mskCdLogradouro)
            Else
                supVoltaCampo(txtCdMunicipio)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the nearest lower code. With codes 2, 4 and 7 and current code 5, TOP 1 under
    ''' descending order returns 4. When nothing is lower the form keeps its record and focus
    ''' returns.
    ''' </summary>
    Private Sub cmdContabilistaAnterior_Click() Handles cmdContabilistaAnterior.Click
        '***------------------------------------------------------------***
        '*** Eventpo: Clique
        '*** Objetivo:  Acessar registro anterior
        '***------------------------------------------------------------***
        Try

            ' The button is disabled during the read so repeated clicks cannot start overlapping
            ' reads. Both exit paths below enable it again.
            cmdContabilistaAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            '*** Leitura do contabilista anterior ***
            glbSQL = "Select Top 1 * from ManardContabilista Where "
            glbSQL = glbSQL & "cdContabilista < " & Val(mskCdContabilista.Text) & " order by cdContabilista Desc"
            ' The negated result compared with zero is true only when the recordset call
            ' succeeded, so this block runs just for a successful read.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork)) = 0 Then
                '*** Leitura Realizada com sucesso ***
                If snpWork.EOF Then
                    snpWork.Close()
                Else
                    ' The code is written first because MostraDados and HabilitaBotoes both query
                    ' by the value in mskCdContabilista.
                    mskCdContabilista.Text = snpWork.Fields("cdContabilista").Value
                    MostraDados()
                    HabilitaBotoes()
                    cmdContabilistaAnterior.Enabled = True
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
            cmdContabilistaAnterior.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If mskCdContabilista.Enabled Then
                supVoltaCampo(mskCdContabilista)
            Else
                supVoltaCampo(txtnmContabilista)
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record with the shown code after confirmation and an authorization check. The
    ''' DELETE and its log entry share one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        '*** Confirmação da Exclusão ***
        If supConfirmaExclusao() Then

            ' From here the legacy handler takes over errors. supVerificaErro decides between
            ' retrying the failing statement and clearing the form.
            On Error GoTo Erro_opcExclui
            '*** Verifica Autorização de Uso ***
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The transaction starts only after authorization passes, so a denied user returns
            ' without an open transaction.
            supBeginTrans()

            '*** Exclusão do Registro ***
            glbSQL = "DELETE fROM ManardContabilista WHERE cdContabilista = " & Val(mskCdContabilista.Text)
            ' The DELETE goes through supCreateRecordset in modify mode. A false result rolls
            ' back, so the log entry is written only when the delete succeeded.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSModify, glbPlataforma) Then
                supRollBack()
            Else
                '*** Log Atualização ***
                supLogAtualizacao(sbbButtonBar.Menu, "EXC MANDAD CONTABILISTA - cdContabilista = " & mskCdContabilista.Text)
                supCommitTrans()
            End If
        End If
        ' The form is cleared whether the deletion was confirmed, cancelled or failed.
        supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

Erro_opcExclui:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err())
            Case 1 '*** Retorna e sai ***
                ' Resume runs the statement that raised the error again, which serves as a retry
                ' when supVerificaErro returns 1.
                Resume
            Case 2 '*** Vai para final do programa ***
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Checks the required fields in tab order, then builds an INSERT or an UPDATE depending on
    ''' LocInclui. The statement runs inside a transaction with a log entry, and the form is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        '***--------------------------------------------------------------------------***
        '*** Evento: Clique do botão padrão de grava dado ***
        '*** Objetivo: Gravar os dados do registro ***
        '***--------------------------------------------------------------------------***
        On Error GoTo Erro_opcGrava

        '*** Registro Incluso (-1 = True) / Alterado (0 = False) ***

        '*** Testa Campos obrigatórios  ***
        If IsNull(mskCdContabilista.Text) Or (mskCdContabilista.Text = "") Then
            supSMsgBox("Informe o Código do contabilista!", 48)
            supVoltaCampo(mskCdContabilista)
            Exit Sub
        End If

        ' Each failed check shows the first tab (0) or the address tab (1) before focusing the
        ' field, so the user sees the field named in the message.
        If IsNull(txtnmContabilista.Text) Or Trim(txtnmContabilista.Text) = "" Then
            supSMsgBox("Informe o Nome do contabilista!", 48)
            supVoltaCampo(txtnmContabilista)
            Exit Sub
        End If

        If (Trim(mskDtDe.Text) = "") Then
            zzzTrocaTab(picTabs, 0)
            supSMsgBox("Informe a Data de Início da Prestação de Serviço!", 48)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        If (Trim(mskDtAte.Text) = "") Then
            zzzTrocaTab(picTabs, 0)
            supSMsgBox("Informe a Data Fim da Prestação de Serviço!", 48)
            supVoltaCampo(mskDtAte)
            Exit Sub
        End If

        ' Val treats an empty or non-numeric registration as 0. Limpa_form sets this field to "0",
        ' so a cleared form fails here until a registration number is typed.
        If Val(msknrInscConselho.Text) = 0 Then
            zzzTrocaTab(picTabs, 0)
            supSMsgBox("Informe o Número de inscrição do contabilista no Conselho Regional de Contabilidade!", 48)
            supVoltaCampo(msknrInscConselho)
            Exit Sub
        End If

        If Trim(txtCdMunicipio.Text) = "" Then
            zzzTrocaTab(picTabs, 1)
            supSMsgBox("Informe o Código da Cidade!", 48)
            supVoltaCampo(txtCdMunicipio)
            Exit Sub
        End If

        If Trim(txtdsEndereco.Text) = "" Then
            zzzTrocaTab(picTabs, 1)
            supSMsgBox("Informe o Endereço!", 48)
            supVoltaCampo(txtdsEndereco)
            Exit Sub
        End If

        ' The municipality name is read again from the saved codes. An empty result means the
        ' country, UF and municipality codes no longer match a municipality.
        lblnmMunicipio.Caption = LeituraMunicipio(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)))

        If lblnmMunicipio.Caption = "" Then
            zzzTrocaTab(picTabs, 1)
            supSMsgBox("Município inválido!", 48)
            supVoltaCampo(txtCdMunicipio)
            Exit Sub
        End If

        ' A street code of "0" means a typed address with no street record. Any other code must
        ' resolve to a street name.
        If mskCdLogradouro.Text <> "0" Then
            '*** Procura descrição do logradouro ***
            locNmLogradouro = ProcuraLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), mskCdLogradouro.Text)
            If locNmLogradouro = "" Then
                supSMsgBox("Logradouro não Cadastrado!", 48)
                zzzTrocaTab(picTabs, 1)
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            End If
        End If
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        '*** Verifica Autorização de Uso ***
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()
        ' Strings are built as double-quoted literals and dates as #mm/dd/yyyy# literals. Values
        ' are appended in the same order as the 22 columns listed, so adding or moving a column
        ' means changing both lists.
        If LocInclui = -1 Then
            '*** Efetua a Inclusão***
            glbSQL = "Insert into manardcontabilista"
            glbSQL = glbSQL & "(cdContabilista,nmContabilista,NrInscricaoCNPJ,"
            glbSQL = glbSQL & "NrInscricaoCPF,nrIncricaoConselho, dtInicioPrestServico, dtFimPrestServico, "
            glbSQL = glbSQL & "dsEndereco, nrEndereco, dsComplemento, cdBairro, cdCep, cdMunicipio, "
            glbSQL = glbSQL & "cdPais, cdUF, cdLogradouro, sgUF, nrCaixaPostal, nrCaixaPostalEnderecamento,  "
            glbSQL = glbSQL & "NrFone, NrFoneFax, Email)"

            glbSQL = glbSQL & "Values (" & Val(mskCdContabilista.Text) & ","
            ' An empty name is stored as a single space, not an empty string. The same applies to
            ' complement, email and, in the INSERT, the council registration.
            If IsNull(txtnmContabilista.Text) Or (txtnmContabilista.Text = "") Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(txtnmContabilista.Text) & Chr(34)
            End If
            glbSQL = glbSQL & ","
            glbSQL = glbSQL & "" & Val(msknrInscricaoCNPJ.Text) & ","
            glbSQL = glbSQL & "" & Val(msknrInscricaoCPF.Text) & ","
            If IsNull(msknrInscConselho.Text) Or (msknrInscConselho.Text = "") Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(msknrInscConselho.Text) & Chr(34)
            End If
            If mskDtDe.Text = "" Then
                glbSQL = glbSQL & ", null"
            Else
                ' Format6 rewrites the date in month-first order for the # literal. A date typed
                ' as day 05, month 03 becomes #03/05/yyyy#, which keeps day and month from being
                ' read the wrong way round.
                glbSQL = glbSQL & ", #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If mskDtAte.Text = "" Then
                glbSQL = glbSQL & ", null"
            Else
                glbSQL = glbSQL & ", #" & Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL & ","
            glbSQL = glbSQL & Chr(34) & TrataAspas(TrataNulo(txtdsEndereco.Text, "S")) & Chr(34) & ","
            ' An empty house number is written back to the field as "0", so the saved value and
            ' the screen agree.
            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If
            glbSQL = glbSQL & "" & Val(mskNrEndereco.Text) & ","
            If IsNull(txtdsComplemento.Text) Or (txtdsComplemento.Text = "") Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(txtdsComplemento.Text) & Chr(34)
            End If
            glbSQL = glbSQL & ","
            glbSQL = glbSQL & "" & Val(MskCdBairro.Text) & ","
            glbSQL = glbSQL & "" & Val(mskCdCep.Text) & ","
            glbSQL = glbSQL & "" & Val(txtCdMunicipio.Text) & ","
            glbSQL = glbSQL & "" & TrataNulo(loccdPaisLogradouro, "V") & ","
            glbSQL = glbSQL & "" & TrataNulo(loccdUFLogradouro, "V") & ","
            glbSQL = glbSQL & "" & Val(mskCdLogradouro.Text) & ","
            glbSQL = glbSQL & Chr(34) & locSigla & Chr(34) & ","
            glbSQL = glbSQL & Val(msknrCaixaPostal.Text) & ","
            glbSQL = glbSQL & Val(mskCaixaEnderecamento.Text) & ","
            ' An empty phone is written as an unquoted 0. Otherwise the digits left by
            ' TiraMascaraFone are written as a quoted string.
            If IsNull(txtNrTelefone.Text) Or (txtNrTelefone.Text = "") Then
                glbSQL = glbSQL & "0"
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(TiraMascaraFone(txtNrTelefone.Text)) & Chr(34)
            End If
            glbSQL = glbSQL & ","
            If IsNull(txtNrFoneFax.Text) Or (txtNrFoneFax.Text = "") Then
                glbSQL = glbSQL & "0"
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(TiraMascaraFone(txtNrFoneFax.Text)) & Chr(34)
            End If
            glbSQL = glbSQL & ","
            If Trim(txtEmail.Text) = "" Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(txtEmail.Text) & Chr(34)
            End If
            glbSQL = glbSQL & ")"
        Else
            '*** Efetua Alteração ***
            glbSQL = "Update ManardContabilista set nmContabilista = "
            If IsNull(txtnmContabilista.Text) Or (txtnmContabilista.Text = "") Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(txtnmContabilista.Text) & Chr(34)
            End If

            ' The UPDATE sets the same columns as the INSERT, except the key, which goes in the
            ' WHERE clause at the end.
            glbSQL = glbSQL & ", nrInscricaoCNPJ = " & Val(msknrInscricaoCNPJ.Text)
            glbSQL = glbSQL & ", nrInscricaoCPF = " & Val(msknrInscricaoCPF.Text)
            glbSQL = glbSQL & ", nrIncricaoConselho = " & Val(msknrInscConselho.Text)
            If mskDtDe.Text = "" Then
                glbSQL = glbSQL & ", dtInicioPrestServico = null"
            Else
                glbSQL = glbSQL & ", dtInicioPrestServico = #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If mskDtAte.Text = "" Then
                glbSQL = glbSQL & ", dtFimPrestServico = null"
            Else
                glbSQL = glbSQL & ", dtFimPrestServico = #" & Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If


            glbSQL = glbSQL & ", dsEndereco = " & Chr(34) & TrataAspas(TrataNulo(txtdsEndereco.Text, "S")) & Chr(34)
            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If
            glbSQL = glbSQL & ", NrEndereco = " & Val(mskNrEndereco.Text)
            glbSQL = glbSQL & ", DsComplemento = "
            If IsNull(txtdsComplemento.Text) Or (txtdsComplemento.Text = "") Then
                glbSQL = glbSQL & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(txtdsComplemento.Text) & Chr(34)
            End If
            glbSQL = glbSQL & ", cdBairro =" & Val(MskCdBairro.Text)
            glbSQL = glbSQL & ", cdCep =" & Val(mskCdCep.Text)
            glbSQL = glbSQL & ", cdMunicipio = " & Val(txtCdMunicipio.Text)
            glbSQL = glbSQL & ", CdPais = " & TrataNulo(loccdPaisLogradouro, "V")
            glbSQL = glbSQL & ", CdUF = " & TrataNulo(loccdUFLogradouro, "V")
            glbSQL = glbSQL & ", CdLogradouro = " & Val(mskCdLogradouro.Text)
            glbSQL = glbSQL & ", sgUF = " & Chr(34) & locSigla & Chr(34)
            glbSQL = glbSQL & ", nrCaixaPostal = " & Val(msknrCaixaPostal.Text)
            glbSQL = glbSQL & ", nrCaixaPostalEnderecamento = " & Val(mskCaixaEnderecamento.Text)
            glbSQL = glbSQL & ", NrFone = "
            If IsNull(txtNrTelefone.Text) Or (txtNrTelefone.Text = "") Then
                glbSQL = glbSQL & "0"
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(TiraMascaraFone(txtNrTelefone.Text)) & Chr(34)
            End If
            glbSQL = glbSQL & ", NrFoneFax = "
            If IsNull(txtNrFoneFax.Text) Or (txtNrFoneFax.Text = "") Then
                glbSQL = glbSQL & 0
            Else
                glbSQL = glbSQL & Chr(34) & TrataAspas(TiraMascaraFone(txtNrFoneFax.Text)) & Chr(34)
            End If

            If Trim(txtEmail.Text) = "" Then
                glbSQL = glbSQL & ", Email = " & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & ", Email = " & Chr(34) & TrataAspas(txtEmail.Text) & Chr(34)
            End If
            glbSQL = glbSQL & " where cdContabilista = " & Val(mskCdContabilista.Text)
        End If
        '*** Realiza Inclusão/Alteração ***
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSModify, glbPlataforma) Then
            supRollBack()
        Else
            ' The log text starts with INC or ALT depending on LocInclui, followed by the
            ' contabilista code.
            supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = -1, "INC", "ALT") & "MANAD CONTABILISTA" & "-" & "CdResponsavel:" & mskCdContabilista.Text)
            supCommitTrans()
        End If
        Screen6.MousePointer = MousePointerConstants.vbDefault
        supLimpaForm(Me)

        Exit Sub

Erro_opcGrava:
        Select Case supVerificaErro(Err())
            Case 1 '*** Retorna e sai ***
                Resume
            Case 2 '*** Vai para final do programa ***
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Doubles every double-quote character, so text such as 12"x becomes 12""x. This keeps the
    ''' value from ending the double-quoted SQL literal it is placed in.
    ''' </summary>
    Private Function TrataAspas(ByVal parTexto As String) As String
        '*** Duplica as aspas para uso dentro de literais SQL ***
        Return Replace(parTexto, Chr(34), Chr(34) & Chr(34))
    End Function

    ''' <summary>
    ''' Resets the form for a new entry. sequencia then proposes the next free code and every data
    ''' field is enabled again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '***------------------------------------------------------------***
        '*** Evento: Clique do botão padrão ***
        '*** Objetivo:  Limpar os dados do form ***
        '***------------------------------------------------------------***
        Try
            Limpa_form()
            ' Clearing the previous street code makes the next street entry go through the full
            ' lookup.
            LocLogradouroAnt = 0
            sequencia()
            subBloqueiaCampos(True)
            supVoltaCampo(mskCdContabilista)
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record with the smallest code through a MIN subquery. An empty table gives the
    ''' "Tabela vazia." message and leaves the form unchanged.
    ''' </summary>
    Private Sub cmdPrimeiraContabilista_Click() Handles cmdPrimeiraContabilista.Click
        '***------------------------------------------------------------***
        '*** Eventpo: Clique                                             ***
        '*** Objetivo: Acessar primeiro Contabilista                                       ***
        '***------------------------------------------------------------***
        Try
            cmdPrimeiraContabilista.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '*** Leitura do primeiro contabilista ***
            glbSQL = "Select * from ManardContabilista where cdContabilista in"
            glbSQL = glbSQL & " (Select min(cdContabilista) from ManardContabilista)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork) Then
                cmdPrimeiraContabilista.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCdContabilista.Enabled Then
                    supVoltaCampo(mskCdContabilista)
                Else
                    supVoltaCampo(txtnmContabilista)
                End If
                Exit Sub
            End If

            ' When the query succeeds but returns no row, the table has no contabilistas.
            If Not snpWork.EOF Then
                mskCdContabilista.Text = snpWork.Fields("cdContabilista").Value
                MostraDados()
                HabilitaBotoes()
            Else
                snpWork.Close()
                supSMsgBox("Tabela vazia.", 48)
                cmdPrimeiraContabilista.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCdContabilista.Enabled Then
                    supVoltaCampo(mskCdContabilista)
                Else
                    supVoltaCampo(txtnmContabilista)
                End If
                Exit Sub
            End If

            cmdPrimeiraContabilista.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the previous-record button. With codes 2, 4 and 7 and current code 5, the
    ''' ascending TOP 1 returns 7. An empty code field counts as 0 through Val, so the smallest
    ''' positive code is loaded.
    ''' </summary>
    Private Sub cmdProximaContabilista_Click() Handles cmdProximaContabilista.Click
        '***------------------------------------------------------------***
        '*** Eventpo: Clique
        '*** Objetivo:  Acessar próximo registro
        '***------------------------------------------------------------***
        Try
            cmdProximaContabilista.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '*** Leitura do próximo contabilista ***
            glbSQL = "Select Top 1 * from ManardContabilista Where "
            glbSQL = glbSQL & "cdContabilista > " & Val(mskCdContabilista.Text) & " order by cdContabilista"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork)) = 0 Then
                '*** Leitura Realizada com sucesso ***
                If snpWork.EOF Then
                    snpWork.Close()
                Else
                    mskCdContabilista.Text = snpWork.Fields("cdContabilista").Value
                    MostraDados()
                    HabilitaBotoes()
                    cmdProximaContabilista.Enabled = True
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            cmdProximaContabilista.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
            If mskCdContabilista.Enabled Then
                supVoltaCampo(mskCdContabilista)
            Else
                supVoltaCampo(txtnmContabilista)
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record with the largest code through a MAX subquery, with the same empty-table
    ''' handling as the first-record button.
    ''' </summary>
    Private Sub cmdUltimoContabilista_Click() Handles cmdUltimoContabilista.Click
        '***------------------------------------------------------------***
        '*** Eventpo: Clique
        '*** Objetivo: Acessar último registro
        '***------------------------------------------------------------***
        Try

            cmdUltimoContabilista.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '*** Leitura do último Contabilista ***
            glbSQL = "Select * from manardContabilista where cdContabilista in"
            glbSQL = glbSQL & " (Select max(cdContabilista) from manardContabilista)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork) Then
                cmdUltimoContabilista.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCdContabilista.Enabled Then
                    supVoltaCampo(mskCdContabilista)
                Else
                    supVoltaCampo(txtnmContabilista)
                End If
                Exit Sub
            End If

            If Not snpWork.EOF Then
                mskCdContabilista.Text = snpWork.Fields("cdContabilista").Value
                MostraDados()
                HabilitaBotoes()
            Else
                snpWork.Close()
                supSMsgBox("Tabela vazia.", 48)
                cmdUltimoContabilista.Enabled = True
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If mskCdContabilista.Enabled Then
                    supVoltaCampo(mskCdContabilista)
                Else
                    supVoltaCampo(txtnmContabilista)
                End If
                Exit Sub
            End If

            cmdUltimoContabilista.Enabled = True
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the user to choose a segment of the current street, then reads that PosicaoLogradouro
    ''' row to fill neighbourhood, address text and CEP. An empty choice leaves LocNrSegmento at 0,
    ''' which callers treat as no segment.
    ''' </summary>
    Private Sub ConsultaPosicao()
        '***----------------------------------------------------------------------------------***
        '*** Função - Consulta Segmento do Logradouro para Munícipios com Mais de um ***
        '*** Registro na Tabela PosicaoLogradouro ***
        '***----------------------------------------------------------------------------------***

        ConsultaPosicaoLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), CStr(Val(mskCdLogradouro.Text)))

        '*** Leitura Realizada com sucesso ***
        If glbItemSelect <> "" Then
            ' The lookup returns the chosen segment number in glbItemSelect. It is then used as
            ' the last part of the full key pais, UF, municipality, street, segment.
            LocNrSegmento = glbItemSelect
            glbSQL = "Select * from PosicaoLogradouro where "
            glbSQL = glbSQL & "CdPais = " & CStr(loccdPaisLogradouro)
            glbSQL = glbSQL & " and cdUf = " & CStr(loccdUFLogradouro)
            glbSQL = glbSQL & " and cdMunicipio = " & Val(txtCdMunicipio.Text)
            glbSQL = glbSQL & " and CdLogradouro = " & Val(mskCdLogradouro.Text)
            glbSQL = glbSQL & " and NrSegmento = " & CStr(LocNrSegmento)

            '*** Leitura Na Tabela ***
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, SnpPosicaoLograd)) = 0 Then
                MskCdBairro.Text = SnpPosicaoLograd.Fields("cdBairro").Value
                lblNmBairro.Caption = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), CStr(SnpPosicaoLograd.Fields("cdBairro").Value))
                ' The address text joins the street type description and the street name held in
                ' locNmLogradouro, each with trailing spaces removed.
                txtdsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd.Fields("CdTipoLogradouro").Value)) & " " & RTrim(locNmLogradouro)
                mskCdCep.Text = SnpPosicaoLograd.Fields("cdCep").Value
                LocNrSegmento = SnpPosicaoLograd.Fields("nrSegmento").Value
                SnpPosicaoLograd.Close()
                mskCdCep.Enabled = False
            End If
        Else
            LocNrSegmento = 0
        End If
    End Sub

    ''' <summary>
    ''' Applies default control properties, sets the document masks and takes the default country
    ''' and UF from the company's filial. It also proposes the next contabilista code.
    ''' </summary>
    Private Sub Form_Load()
        '***------------------------------------------ --- -- - -  -   -
        '*** Evento: Carga do Formulário -Initialize- ***
        '***-------------------------------------------------- --- -- - -  -   -

        Try
            Call ajustaPropriedadesPadrao(Me)

            zzzTrocaTab(picTabs, 0)
            loccdPaisLogradouro = 0
            loccdUFLogradouro = 0
            ' Both inscription fields get fixed masks without thousand separators: 14 digits for
            ' CNPJ and 11 for CPF.
            msknrInscricaoCNPJ.ThousandDelimiter = False
            msknrInscricaoCNPJ.Mask = "000.000.000/0000-00"
            msknrInscricaoCPF.ThousandDelimiter = False
            msknrInscricaoCPF.Mask = "000.000.000-00"

            '*** Agrega Endereço da Empresa para o Logradouro da Agência ***
            '*** Leitura de Empresa ***
            glbSQL = "SELECT Empresa.*, cdMunicipio, cdPais, cdUF"
            ' Empresa is joined to Filial to get the company's municipality, country and UF. The
            ' first row supplies the default location codes.
            glbSQL = glbSQL & " FROM Empresa, Filial"
            glbSQL = glbSQL & " WHERE Empresa.CdFilial = Filial.CdFilial"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpEmpresa) Then
                Exit Sub
            End If
            If Not snpEmpresa.EOF Then
                loccdPaisLogradouro = snpEmpresa.Fields("cdPais").Value
                loccdUFLogradouro = snpEmpresa.Fields("cdUF").Value
            End If
            sequencia()

            ' When glbDtRef falls in month 07, both variables become "01/07/" followed by that
            ' year.
            LocDataInicio = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
            LocDataFim = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets a failed close of snpEmpresa be ignored, so the mouse pointer is
    ''' still reset while the form unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        '***------------------------------------------ --- -- - -  -   -
        '*** Evento: Descarrega Formulário -Terminate- ***
        '***-------------------------------------------------- --- -- - -  -   -
        On Error Resume Next

        snpEmpresa.Close()

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Tipo 1 sets the CNPJ mask; any other value sets the CPF mask. MostraDados calls it just
    ''' before assigning the zero-padded numbers so the digits fill the mask.
    ''' </summary>
    Private Sub formataInscricao(ByVal tipo As Short)
        If tipo = 1 Then
            msknrInscricaoCNPJ.ThousandDelimiter = False
            msknrInscricaoCNPJ.Mask = "000.000.000/0000-00"
        Else
            msknrInscricaoCPF.ThousandDelimiter = False
            msknrInscricaoCPF.Mask = "000.000.000-00"
        End If

    End Sub

    ''' <summary>
    ''' Enables Grava and Exclui according to the user's permissions and locks the code field, so
    ''' the key cannot change while a record is being edited.
    ''' </summary>
    Private Sub HabilitaBotoes()
        '***-------------------------------------------------------------***
        '*** Habilita Botões de Exclusão após a inclusão dos Dados ***
        '***-------------------------------------------------------------***
        Me.sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
        Me.sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
        mskCdContabilista.Enabled = False
        glbSQL = "Select * from manardContabilista"
        glbSQL = glbSQL & " where cdContabilista =" & Val(mskCdContabilista.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' Empties every field and label, disables Grava and Exclui, makes the code editable and shows
    ''' the first tab.
    ''' </summary>
    Private Sub Limpa_form()
        '***-----------------------------------------------------------***
        '*** Rotina: Limpa Formulário ***
        '***-----------------------------------------------------------***

        Try
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
            mskCdContabilista.Enabled = True
            txtnmContabilista.Text = ""
            mskCdContabilista.Text = ""
            msknrInscricaoCNPJ.Text = ""
            msknrInscricaoCPF.Text = ""
            txtCdMunicipio.Text = ""
            lblnmMunicipio.Caption = ""
            lblNmPais.Caption = ""
            mskCdLogradouro.Text = ""
            txtdsEndereco.Text = ""
            mskNrEndereco.Text = ""
            txtdsComplemento.Text = ""
            lblNmBairro.Caption = ""
            mskCdCep.Text = ""
            MskCdBairro.Text = ""
            msknrCaixaPostal.Text = ""
            txtEmail.Text = ""
            txtNrTelefone.Text = ""
            txtNrFoneFax.Text = ""
            msknrInscConselho.Text = ""
            mskDtDe.Text = ""
            mskDtAte.Text = ""
            mskCaixaEnderecamento.Text = ""

            ' The council registration is set to "0" after the clearing above, so the field never
            ' stays blank.
            msknrInscConselho.Text = "0"

            zzzTrocaTab(picTabs, 0)
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for the shown code and copies it into the controls. It also decides whether
    ''' the address comes from a street record (locked fields) or was typed (editable fields). A
    ''' missing row gives the invalid-code message.
    ''' </summary>
    Private Sub MostraDados()
        '***------------------------------------------------- - -- --- ------ - --
        '*** Procedimento: Mostra Dados Alterados/Incluidos ***
        '***------------------------------------------------- - -- --- ------ - --
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        glbSQL = "Select * from manardContabilista"
        glbSQL = glbSQL & " where cdContabilista =" & Val(mskCdContabilista.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpContabilista)) = 0 Then

            If Not snpContabilista.EOF Then
                txtnmContabilista.Text = snpContabilista.Fields("nmContabilista").Value

                ' The stored numbers are padded to the full mask width. A CPF stored as 1234567890
                ' becomes "01234567890", filling all 11 positions.
                formataInscricao(1)
                msknrInscricaoCNPJ.Text = Format6(snpContabilista.Fields("nrInscricaoCNPJ").Value, "00000000000000", 0, 0)
                formataInscricao(2)
                msknrInscricaoCPF.Text = Format6(snpContabilista.Fields("nrInscricaoCPF").Value, "00000000000", 0, 0)
                ' A null or zero municipality leaves the municipality field empty. Otherwise the
                ' name is read using the country and UF codes currently held by the form.
                If IsNullOrZero(snpContabilista.Fields("cdMunicipio").Value) Then
                    txtCdMunicipio.Text = ""
                    lblnmMunicipio.Caption = ""
                Else
                    txtCdMunicipio.Text = snpContabilista.Fields("cdMunicipio").Value
                    lblnmMunicipio.Caption = LeituraMunicipio(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)))
                End If

                ' Only cdUF is taken from the row. The country code stays whatever
                ' loccdPaisLogradouro already holds, and it is used for the UF and country lookups
                ' below.
                If IsNullOrZero(snpContabilista.Fields("cdUF").Value) Then
                    loccdUFLogradouro = 0
                Else
                    loccdUFLogradouro = snpContabilista.Fields("cdUF").Value
                    glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))
                    locSigla = supRetiraRetorno()
                    locUF = supRetiraRetorno()


                    lblNmPais.Caption = ProcuraPais(CStr(loccdPaisLogradouro))
                    lblNmPais.Caption = lblNmPais.Caption & "  -  " & locUF & "/" & locSigla
                End If

                mskNrEndereco.Text = snpContabilista.Fields("NrEndereco").Value


                ' Recording the loaded street code makes a later Leave of the unchanged street
                ' field return early.
                LocLogradouroAnt = snpContabilista.Fields("cdLogradouro").Value

                ' A positive street code means the address came from a street record. The street
                ' name is shown, and CEP, address and neighbourhood are locked.
                If snpContabilista.Fields("cdLogradouro").Value > 0 Then
                    '*** Procura logradouro ***
                    locNmLogradouro = ProcuraLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), snpContabilista.Fields("cdLogradouro").Value)
                    txtdsEndereco.Text = locNmLogradouro

                    '*** Procura segmento do logradouro ***
                    LocNrSegmento = 0
                    If LocNrSegmento > 0 Then
                        glbSQL = "Select * from PosicaoLogradouro where "
                        glbSQL = glbSQL & "CdPais = " & CStr(loccdPaisLogradouro) & " and cdUf = " & CStr(loccdUFLogradouro) & " and cdMunicipio = " & CStr(Val(txtCdMunicipio.Text)) & " and CdLogradouro = " & snpContabilista.Fields("cdLogradouro").Value & " and NrSegmento =" & LocNrSegmento

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, SnpPosicaoLograd) Then
                            GoTo Trata_EOF
                        End If
                        MskCdBairro.Text = SnpPosicaoLograd.Fields("cdBairro").Value
                        lblNmBairro.Caption = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), SnpPosicaoLograd.Fields("cdBairro").Value)

                        mskCdCep.Text = SnpPosicaoLograd.Fields("cdCep").Value

                        LocNrSegmento = SnpPosicaoLograd.Fields("nrSegmento").Value
                        SnpPosicaoLograd.Close()
                    Else
                        MskCdBairro.Text = snpContabilista.Fields("cdBairro").Value
                        lblNmBairro.Caption = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), snpContabilista.Fields("cdBairro").Value)
                        mskCdCep.Text = snpContabilista.Fields("cdCep").Value
                    End If
                    mskCdCep.Enabled = False
                    txtdsEndereco.Enabled = False
                    MskCdBairro.Enabled = False
                Else
                    ' Street code zero means a typed address: the stored address text,
                    ' neighbourhood and CEP are shown, and address and neighbourhood stay
                    ' editable.
                    MskCdBairro.Text = snpContabilista.Fields("cdBairro").Value
                    locNmLogradouro = " "
                    txtdsEndereco.Text = snpContabilista.Fields("DsEndereco").Value
                    lblNmBairro.Caption = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), snpContabilista.Fields("cdBairro").Value)
                    mskCdCep.Text = snpContabilista.Fields("cdCep").Value
                    mskCdCep.Enabled = True
                    txtdsEndereco.Enabled = True
                    MskCdBairro.Enabled = True
                End If
                mskCdCep.Enabled = False

                msknrCaixaPostal.Text = snpContabilista.Fields("nrCaixaPostal").Value
                If IsNullOrSpace(snpContabilista.Fields("DsComplemento").Value) Then
                    txtdsComplemento.Text = ""
                Else
                    txtdsComplemento.Text = snpContabilista.Fields("DsComplemento").Value
                End If

                ' Null phone numbers are shown as "0", matching the 0 that Grava writes for an
                ' empty phone.
                If IsNull(snpContabilista.Fields("NrFone").Value) Then
                    txtNrTelefone.Text = "0"
                Else
                    txtNrTelefone.Text = snpContabilista.Fields("NrFone").Value
                End If

                If IsNull(snpContabilista.Fields("NrFoneFax").Value) Then
                    txtNrFoneFax.Text = "0"
                Else
                    txtNrFoneFax.Text = snpContabilista.Fields("NrFoneFax").Value
                End If

                If IsNullOrSpace(snpContabilista.Fields("Email").Value) Then
                    txtEmail.Text = ""
                Else
                    txtEmail.Text = snpContabilista.Fields("Email").Value
                End If
                If Not IsNullOrEmpty(snpContabilista.Fields("cdLogradouro").Value) Then
                    mskCdLogradouro.Text = snpContabilista.Fields("cdLogradouro").Value
                End If
                If IsNull(snpContabilista.Fields("nrIncricaoConselho").Value) Then
                    msknrInscConselho.Text = "0"
                Else
                    msknrInscConselho.Text = snpContabilista.Fields("nrIncricaoConselho").Value
                End If
                ' Dates are copied only when the stored value is a valid date, so a null leaves
                ' the date field as it was.
                If IsDate6(snpContabilista.Fields("dtInicioPrestServico").Value) Then
                    mskDtDe.Text = snpContabilista.Fields("dtInicioPrestServico").Value
                End If
                If IsDate6(snpContabilista.Fields("dtFimPrestServico").Value) Then
                    mskDtAte.Text = snpContabilista.Fields("dtFimPrestServico").Value
                End If
                If IsNull(snpContabilista.Fields("nrCaixaPostalEnderecamento").Value) Then
                    mskCaixaEnderecamento.Text = "0"
                Else
                    mskCaixaEnderecamento.Text = snpContabilista.Fields("nrCaixaPostalEnderecamento").Value
                End If
            Else
                supSMsgBox("Código Contabilista Inválido!", 48)
                supVoltaCampo(mskCdContabilista)
            End If
            snpContabilista.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub

Trata_EOF:
            snpContabilista.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
    End Sub


    ''' <summary>
    ''' An empty CEP becomes "0", the value Val would give when it is saved.
    ''' </summary>
    Private Sub mskcdCep_Leave() Handles mskCdCep.Leave
        Try
            If Not supValidaCampo(mskCdCep) Then
                Exit Sub
            End If
            If mskCdCep.Text = "" Then
                mskCdCep.Text = "0"
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads or prepares a record when the code field is left, then applies permissions and the
    ''' grouping lock.
    ''' </summary>
    Private Sub mskCdContabilista_Leave() Handles mskCdContabilista.Leave
        Try
            ' A click on a navigation button also leaves this field. The button loads its own
            ' record, so this handler does nothing in that case.
            If Me.ActiveControl6 Is cmdProximaContabilista Then
                Exit Sub
            ElseIf Me.ActiveControl6 Is cmdContabilistaAnterior Then
                Exit Sub
            ElseIf Me.ActiveControl6 Is cmdPrimeiraContabilista Then
                Exit Sub
            ElseIf Me.ActiveControl6 Is cmdUltimoContabilista Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdContabilista) Then
                Exit Sub
            End If

            If mskCdContabilista.Text = "" Then
                supSMsgBox("Informe o Código do Contabilista", 48)
                supVoltaCampo(mskCdContabilista)
                Exit Sub
            End If

            ' Whether this row exists decides the mode: found means update (LocInclui 0) and the
            ' row is shown; not found means insert (LocInclui -1) and the form keeps what was
            ' typed.
            glbSQL = "Select * from manardContabilista where cdContabilista = " & Val(mskCdContabilista.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If


            If Not snpWork.EOF Then
                LocInclui = 0
                MostraDados()
            Else
                snpWork.Close()
                LocInclui = -1
            End If

            ' This runs in both modes, so a grouped company is locked whether it is editing or
            ' adding.
            HabilitaBotoes()
            subBloqueiaEmpresaAgrupada()
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the street code. Zero opens the address for manual typing; a known code fills the
    ''' address from its PosicaoLogradouro position and locks it; a street with several positions
    ''' asks the user to pick one.
    ''' </summary>
    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Dim locDesLogradouro As String = ""
        Try
            If Not supValidaCampo(mskCdLogradouro) Then
                Exit Sub
            End If

            '*** Consulta descrição do Logradouro ***
            If mskCdLogradouro.Text = "" Then
                ' An empty code is rejected; the message asks for zero, which means a typed
                ' address, or a real code.
                supSMsgBox("Código Logradouro não existe, informe zero para cadastrar o Logradouro ou código logradouro!", 48)
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            ElseIf Val(mskCdLogradouro.Text) <> 0 Then
                ' Leaving the field again with the same non-zero code skips all the lookups below.
                If Val(mskCdLogradouro.Text) = LocLogradouroAnt Then
                    Exit Sub
                End If
                LocLogradouroAnt = mskCdLogradouro.Text
            End If

            ' A positive code must exist for the current country, UF and municipality before its
            ' position rows are read.
            If Val(mskCdLogradouro.Text) > 0 Then


                '*** Procura descrição do logradouro ***
                locDesLogradouro = ProcuraLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), mskCdLogradouro.Text)

                If locDesLogradouro = "" Then
                    supSMsgBox("Logradouro não Cadastrado", 48)
                    supVoltaCampo(mskCdLogradouro)
                    Exit Sub
                End If

                glbSQL = "Select * from PosicaoLogradouro where "
                glbSQL = glbSQL & "CdPais = " & CStr(loccdPaisLogradouro) & " and cdUf = " & CStr(loccdUFLogradouro)
                glbSQL = glbSQL & " and cdMunicipio = " & CStr(Val(txtCdMunicipio.Text))
                glbSQL = glbSQL & " and CdLogradouro = " & CStr(Val(mskCdLogradouro.Text))

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.RSReadOnly, glbPlataforma, SnpPosicaoLograd) Then
                    Exit Sub
                End If

                If Not SnpPosicaoLograd.EOF Then

                    ' Several position rows mean the street has more than one segment, so
                    ' ConsultaPosicao lets the user choose. With three rows for one street, the
                    ' segment dialog opens instead of the fields being filled.
                    If SnpPosicaoLograd.RecordCount > 1 Then
                        '*** Procura Segmento do Logradouro para Municípios com Mais de um Registro ***
                        SnpPosicaoLograd.Close()
                        ConsultaPosicao()
                        Exit Sub
                    Else
                        ' With a single row, segment 0 sends focus back to the street code. Any
                        ' other segment fills neighbourhood, CEP and address text and locks them,
                        ' and focus moves to the complement.
                        LocNrSegmento = SnpPosicaoLograd.Fields("nrSegmento").Value
                        If LocNrSegmento <> 0 Then
                            MskCdBairro.Text = SnpPosicaoLograd.Fields("cdBairro").Value
                            lblNmBairro.Caption = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), SnpPosicaoLograd.Fields("cdBairro").Value)
                            mskCdCep.Text = SnpPosicaoLograd.Fields("cdCep").Value
                            LocNrSegmento = SnpPosicaoLograd.Fields("nrSegmento").Value
                            txtdsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd.Fields("CdTipoLogradouro").Value)) & " " & RTrim(locDesLogradouro)
                            mskCdCep.Enabled = False
                            txtdsEndereco.Enabled = False
                            MskCdBairro.Enabled = False
                            supVoltaCampo(txtdsComplemento)
                        Else
                            supVoltaCampo(mskCdLogradouro)
                        End If
                    End If
                End If

                SnpPosicaoLograd.Close()
            Else
                ' Zero or a negative code opens the address fields for manual entry and clears
                ' earlier street-derived values.
                mskCdCep.Enabled = True
                txtdsEndereco.Enabled = True
                MskCdBairro.Enabled = True
                txtdsEndereco.Text = ""
                mskNrEndereco.Text = ""
                lblNmBairro.Caption = ""
                mskCdCep.Text = ""
                supVoltaCampo(txtdsEndereco)
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty PO box becomes "0". The house number handler below does the same for its field.
    ''' </summary>
    Private Sub msknrCaixaPostal_Leave() Handles msknrCaixaPostal.Leave
        Try

            If Not supValidaCampo(msknrCaixaPostal) Then
                Exit Sub
            End If
            If msknrCaixaPostal.Text = "" Then
                msknrCaixaPostal.Text = "0"
            End If

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub msknrEndereco_Leave() Handles mskNrEndereco.Leave
        Try
            If Not supValidaCampo(mskNrEndereco) Then
                Exit Sub
            End If
            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Try
            ' Tab is zero-based, so case 2 is the address tab. On entering it the location
            ' snapshot is taken, which lets the municipality Leave handler spot changes.
            Select Case picTabs.Tab + 1
                Case 1
                Case 2
                    loccdPaisAnt = loccdPaisLogradouro
                    loccdUFAnt = loccdUFLogradouro
                    loccdCidadeAnt = Val(txtCdMunicipio.Text)

                    If txtCdMunicipio.Enabled Then
                        supVoltaCampo(txtCdMunicipio)
                    End If

            End Select

        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest existing code plus one, using the last row of the
    ''' ordered read. Codes 1, 2 and 5 give 6, and an empty table gives 1.
    ''' </summary>
    Private Sub sequencia()
        '***-----------------------------------------------------------***
        '*** Rotina: Consulta a última sequência***
        '***-----------------------------------------------------------***

        '*** Consulta última sequência da empresa ***
        glbSQL = "Select * FROM ManardContabilista order by cdContabilista"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                snpWork.MoveLast(0)
                mskCdContabilista.Text = snpWork.Fields("cdContabilista").Value + 1
            Else
                mskCdContabilista.Text = "1"
            End If
            snpWork.Close()
        End If
    End Sub

    ''' <summary>
    ''' When no country or UF has been chosen yet (value 0), the company's values are used as
    ''' defaults. The snapshot is then taken so an unchanged municipality is not looked up again on
    ''' Leave.
    ''' </summary>
    Private Sub txtCdMunicipio_Enter() Handles txtCdMunicipio.Enter
        Try
            '*** Caso for Somente Escrituração Contábil ***
            If Not snpEmpresa.EOF Then
                If loccdPaisLogradouro = 0 Then
                    loccdPaisLogradouro = snpEmpresa.Fields("cdPais").Value
                End If
                If loccdUFLogradouro = 0 Then
                    loccdUFLogradouro = snpEmpresa.Fields("cdUF").Value
                End If
            End If
            loccdPaisAnt = loccdPaisLogradouro
            loccdUFAnt = loccdUFLogradouro
            loccdCidadeAnt = Val(txtCdMunicipio.Text)
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short) Handles txtCdMunicipio.KeyPress
        Try

            ' And binds tighter than Or, so the test reads as backspace, or a digit from 0 to 9.
            ' Any other key is discarded by setting KeyAscii to 0.
            If Not ((KeyAscii = Asc(Chr(8))) Or (KeyAscii >= Asc("0")) And (KeyAscii <= Asc("9"))) Then
                KeyAscii = 0
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed municipality and refreshes the country, UF and their captions, unless
    ''' focus went to the tab control or nothing has changed since the snapshot.
    ''' </summary>
    Private Sub txtCdMunicipio_Leave() Handles txtCdMunicipio.Leave
        Try
            If Me.ActiveControl6 Is picTabs Then
                Exit Sub
            End If
            If Not supValidaCampo(txtCdMunicipio) Then
                Exit Sub
            ElseIf Not supCampoPreenchido(txtCdMunicipio) Then
                Exit Sub
            ElseIf loccdPaisAnt = loccdPaisLogradouro And loccdUFAnt = loccdUFLogradouro And loccdCidadeAnt = Val(txtCdMunicipio.Text) Then
                Exit Sub
            End If

            ' ConsultaCidade returns the values as a sequence read by supRetiraRetorno in the
            ' order code, name, UF, country. The order of the four reads must stay the same.
            glbItemSelect = ConsultaCidade(txtCdMunicipio.Text)
            If glbItemSelect = "" Then
                supSMsgBox("Código não cadastrado!", 48)
                supVoltaCampo(txtCdMunicipio)
                Exit Sub
            End If

            txtCdMunicipio.Text = supRetiraRetorno()
            lblnmMunicipio.Caption = supRetiraRetorno()
            loccdUFLogradouro = supRetiraRetorno()
            loccdPaisLogradouro = supRetiraRetorno()

            lblNmPais.Caption = ProcuraPais(CStr(loccdPaisLogradouro))
            glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))

            locSigla = supRetiraRetorno()
            locUF = supRetiraRetorno()
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & locUF & "/" & locSigla
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' ValidaEmail returns an empty string for an acceptable address. Any other text marks the
    ''' address invalid and sends the user back to the email field on the address tab.
    ''' </summary>
    Private Sub txtEmail_Leave() Handles txtEmail.Leave
        Try

            If Not supValidaCampo(txtEmail) Then
                Exit Sub
            End If


            glbRetorno = ValidaEmail(txtEmail.Text)
            If glbRetorno <> "" Then
                supSMsgBox("E-mail é inválido.", 48)
                zzzTrocaTab(picTabs, 1)
                supVoltaCampo(txtEmail)
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtnmContabilista_Leave() Handles txtnmContabilista.Leave
        Try

            If Not supValidaCampo(txtnmContabilista) Then
                Exit Sub
            End If
            supCampoPreenchido(txtnmContabilista)
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtNrFoneFax_Enter() Handles txtNrFoneFax.Enter
        Try

            ' The text is replaced with TiraMascaraFone's result on entry, the same transformation
            ' Grava applies before saving.
            txtNrFoneFax.Text = TiraMascaraFone(txtNrFoneFax.Text)
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same digit-and-backspace filter as the municipality field.
    ''' </summary>
    Private Sub txtNrFoneFax_KeyPress(ByRef KeyAscii As Short) Handles txtNrFoneFax.KeyPress
        Try

            If Not ((KeyAscii = Asc(Chr(8))) Or (KeyAscii >= Asc("0")) And (KeyAscii <= Asc("9"))) Then
                KeyAscii = 0
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtNrFoneFax_Leave() Handles txtNrFoneFax.Leave
        Try

            If Not supValidaCampo(txtNrFoneFax) Then
                Exit Sub
            End If
            If txtNrFoneFax.Text = "" Then
                txtNrFoneFax.Text = "0"
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtNrTelefone_KeyPress(ByRef KeyAscii As Short) Handles txtNrTelefone.KeyPress
        Try

            If Not ((KeyAscii = Asc(Chr(8))) Or (KeyAscii >= Asc("0")) And (KeyAscii <= Asc("9"))) Then
                KeyAscii = 0
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty phone becomes "0", matching the value Grava writes for an empty phone.
    ''' </summary>
    Private Sub txtNrTelefone_Leave() Handles txtNrTelefone.Leave
        Try

            If Not supValidaCampo(txtNrTelefone) Then
                Exit Sub
            End If
            If txtNrTelefone.Text = "" Then
                txtNrTelefone.Text = "0"
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Locks the form when the company named by glbCdEmpresa is grouped under another company. If
    ''' the open company database has no MANAD_EmpresaAgrupada rows, each company in RolEmpresas is
    ''' opened and searched for glbCdEmpresa; a match disables the fields and the Grava and Exclui
    ''' buttons.
    ''' </summary>
    Private Sub subBloqueiaEmpresaAgrupada()
        Dim snpRolEmpresas As DAORecordset = Nothing

        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma) Then
            Exit Sub
        End If

        ' Rows in this table mean the open company groups others itself, so it may edit
        ' contabilistas and nothing is locked.
        If glbSnapShot.EOF Then
            glbSQL = "Select * from RolEmpresas "
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, _
                                   TipoRecordset.RSReadOnly, glbPlataforma, _
                                   snpRolEmpresas) Then
                Exit Sub
            End If

            While Not snpRolEmpresas.EOF
                ' AbreDatabaseEmpresa switches the company database used by the following queries
                ' to the company being checked.
                AbreDatabaseEmpresa(snpRolEmpresas.Fields("cdEmpresa").Value)
                '*** Leitura da Empresa ***
                glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & glbCdEmpresa
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSReadOnly, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                If Not (snpWork.EOF) Then
                    '*** Bloqueia Campos do Form ***
                    subBloqueiaCampos(False)

                    sbbButtonBar.set_ButtonEnabled("Grava", False)
                    sbbButtonBar.set_ButtonEnabled("Exclui", False)

                    supSMsgBox("As informações de Contabilista devem ser alteradas ou incluídas pela empresa Agrupadora.", 48)
                End If


                snpRolEmpresas.MoveNext()
            End While

            snpRolEmpresas.Close()
            ' The database of glbCdEmpresa is reopened and snpEmpresa read again, because the loop
            ' left another company's database open.
            AbreDatabaseEmpresa(glbCdEmpresa)
            '*** Leitura de Empresa ***
            glbSQL = "SELECT Empresa.*, cdMunicipio, cdPais, cdUF"
            glbSQL = glbSQL & " FROM Empresa, Filial"
            glbSQL = glbSQL & " WHERE Empresa.CdFilial = Filial.CdFilial"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.RSReadOnly, glbPlataforma, snpEmpresa) Then
                Exit Sub
            End If
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
Sair:
    End Sub

    ''' <summary>
    ''' True enables every data field and False disables them all. The code field and the toolbar
    ''' are left alone.
    ''' </summary>
    Private Sub subBloqueiaCampos(ByVal parBloqueia As Boolean)
        txtnmContabilista.Enabled = parBloqueia

        mskDtDe.Enabled = parBloqueia
        mskDtAte.Enabled = parBloqueia
        msknrInscricaoCNPJ.Enabled = parBloqueia
        msknrInscricaoCPF.Enabled = parBloqueia
        msknrInscConselho.Enabled = parBloqueia

        txtCdMunicipio.Enabled = parBloqueia
        mskCdLogradouro.Enabled = parBloqueia
        txtdsEndereco.Enabled = parBloqueia
        mskNrEndereco.Enabled = parBloqueia

        txtdsComplemento.Enabled = parBloqueia
        MskCdBairro.Enabled = parBloqueia
        mskCdCep.Enabled = parBloqueia

        mskCaixaEnderecamento.Enabled = parBloqueia
        msknrCaixaPostal.Enabled = parBloqueia
        txtNrTelefone.Enabled = parBloqueia
        txtNrFoneFax.Enabled = parBloqueia
        txtEmail.Enabled = parBloqueia
    End Sub

    ''' <summary>
    ''' Cancels a tab change that zzzValidaTab refuses.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Try
            '*** Valida troca das abas ***
            If Not zzzValidaTab(Me, picTabs) Then
                Cancel = True
            End If
        Catch excecao As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Changes the tab from code. Setting the #TROCA# tag first lets the Changing check allow the
    ''' switch, and setting it only when the tab actually changes keeps the tag from lingering.
    ''' </summary>
    Private Sub zzzTrocaTab(ByVal parTab As SUTab, ByVal parIndice As Short)
        '***--------------------------------------------------------------------------***
        '*** Objetivo: Trocar Tabs no SsTab ***
        '***--------------------------------------------------------------------------***

        '*** Marcação para pular a validação ***
        If parTab.Tab <> parIndice Then
            parTab.Tag = "#TROCA#"
            parTab.Tab = parIndice
        End If

    End Sub

    ''' <summary>
    ''' Allows a tab change either once after zzzTrocaTab set the tag, or when focus is on the tab
    ''' control itself, that is, when the user clicked a tab.
    ''' </summary>
    Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUTab) As Boolean
        '***--------------------------------------------------------------------------***
        '*** Objetivo: Validar o Tab e seus Campos ***
        '***--------------------------------------------------------------------------***

        DoEvents6()

        zzzValidaTab = True

        '*** Marcação para pular a validação - Validação direta sem campos preenchidos ***
        If parTab.Tag <> "" Then
            ' The tag is cleared so the bypass applies to one change only.
            parTab.Tag = ""
            Exit Function
        Else
            ' Any other active control refuses the change.
            If parForm.ActiveControl6 IsNot picTabs Then
                zzzValidaTab = False
                Exit Function
            End If
        End If

    End Function
End Class
