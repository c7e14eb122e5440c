' Maintains banks and their branches, with branch addresses, on a single form, and stores them in
' the Banco, Agencia and EnderecoAgencia tables through SQL text built from the form's fields.
' Navigation and lookup buttons fill the key fields. LeituraBanco and LeituraAgencia then load the
' remaining fields and lock the bank keys while a branch is on screen. Address entry runs through
' municipality, logradouro and PosicaoLogradouro lookups, which set shared country, UF and segment
' fields that sbbButtonBar_Grava later writes inside one transaction. Deletion first checks
' references from employees, external entities, beneficiaries and financial headers, then removes
' rows in a transaction, and a print handler lists every branch with its address.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Controller for the bank form. It works on the form passed to the constructor through the base
''' class and its Form member, and keeps the lookup state declared below between event handlers, so
''' the handlers depend on each other's side effects rather than on return values.
''' </summary>
Public Class clrBanco
    Inherits SUControlador

    ''' <summary>
    ''' Name of the logradouro last found by ProcuraLogradouro. mskCdLogradouro_ButtonClick and
    ''' ConsultaPosicao join it to the logradouro type name to build the address text.
    ''' mskCdLogradouro_Leave uses a local variable instead, so leaving the field does not refresh
    ''' this value.
    ''' </summary>
    Private glfNmLogradouro As String = ""
    ''' <summary>
    ''' Last logradouro code handled when leaving mskCdLogradouro. Leaving again with the same
    ''' nonzero code skips the whole lookup. Limpa_Form resets it to 0, and the lookup button sets
    ''' it to the code chosen, so the Leave that follows the button does not run the query a second
    ''' time.
    ''' </summary>
    Private glfLogradouroAnt As Short
    ''' <summary>
    ''' Segment of the chosen PosicaoLogradouro row. A value of 0 means no segment was chosen, and
    ''' the callers then send focus back to the logradouro field. Grava writes it as NrSegmento, and
    ''' LeituraAgencia reloads it from the stored address.
    ''' </summary>
    Private glfNrSegmento As Short
    ''' <summary>
    ''' Country and UF codes that qualify every municipality, bairro and logradouro lookup and that
    ''' are saved in EnderecoAgencia. Form_Load takes them from the Empresa/Filial join, or uses 0
    ''' when that join returns nothing. Municipality lookups and branch reads overwrite them, so
    ''' they always describe the address most recently touched.
    ''' </summary>
    Private glfCdPaisLogradouro As Short
    Private glfCdUFLogradouro As Short
    ''' <summary>
    ''' Copies taken by MSkCdMunicipio_Enter. MSkCdMunicipio_Leave compares them with the current
    ''' values and skips a new city lookup when country, UF and code are all unchanged.
    ''' </summary>
    Private glfCdPaisAnt As Short
    Private glfCdUFAnt As Short
    Private glfCdMunicipioAnt As Double
    ''' <summary>
    ''' Hold -1 when the keyed row is missing, because True stored in a Short becomes -1, and 0 when
    ''' the row exists. LeituraBanco and LeituraAgencia set them on reads, and Grava recomputes both
    ''' from its own SELECT before choosing between INSERT and UPDATE.
    ''' </summary>
    Private glfInIncluirBanco As Short
    Private glfInIncluirAgencia As Short

    ''' <summary>
    ''' Recordset shared by the logradouro lookups and ConsultaPosicao. Each step reopens it with a
    ''' new query into this same field, and the caller's Finally closes whichever recordset is open
    ''' last.
    ''' </summary>
    Private snpPosicaoLograd As DAORecordset

    ''' <summary>
    ''' Branch row and branch address recordsets, filled by LeituraAgencia and TestaAgenciaLida and
    ''' closed by them before returning.
    ''' </summary>
    Private snpAgencia As DAORecordset
    Private snpEnderecoAgencia As DAORecordset

    ''' <summary>
    ''' Becomes True once a branch lookup has run, whether or not a row was found. locdgAgenciaLido
    ''' keeps the digit present at that moment. Together they let txtDgAgencia_Leave and Grava
    ''' detect that the user changed the digit. Limpa_Form resets the flag to False and the digit to
    ''' "-1".
    ''' </summary>
    Private locLeuAgencia As Boolean
    Private locdgAgenciaLido As String = ""

    ''' <summary>
    ''' Form controls that the handlers below read and write; each handler is named after its
    ''' control and event.
    ''' </summary>
    Public WithEvents chkModuloResto As ISUCheckBox
    Public WithEvents chkResto As ISUCheckBox
    Public WithEvents cmdAgenciaAnterior As ISUCommandButton
    Public WithEvents mskNrBanco As ISUMask
    Public WithEvents MskNrAgencia As ISUMask
    Public WithEvents txtDgAgencia As ISUMask
    Public WithEvents cmdPrimeirobanco As ISUCommandButton
    Public WithEvents cmdBancoAnterior As ISUCommandButton
    Public WithEvents cmdProximoBanco As ISUCommandButton
    Public WithEvents cmdUltimoBanco As ISUCommandButton
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtNmBanco As ISUMask
    Public WithEvents MskCdBairro As ISUMask
    Public WithEvents mskcdMunicipio As ISUMask
    Public WithEvents lblNmPais As ISULabel
    Public WithEvents mskCdLogradouro As ISUMask
    Public WithEvents mskCdCep As ISUMask
    Public WithEvents txtDsEndereco As ISUMask
    Public WithEvents txtDsComplemento As ISUMask
    Public WithEvents txtNmAgencia As ISUMask
    Public WithEvents cboInBanco As ISUComboBox
    Public WithEvents txtdsPesosCalculoDigito As ISUMask
    Public WithEvents OptModulo11 As ISUOptionButton
    Public WithEvents OptModulo10 As ISUOptionButton
    Public WithEvents mskNrEndereco As ISUMask
    Public WithEvents cmdPrimeiraAgencia As ISUCommandButton
    Public WithEvents cmdProximaAgencia As ISUCommandButton
    Public WithEvents cmdUltimaAgencia As ISUCommandButton

    ''' <summary>
    ''' Counts the Agencia rows for a bank and branch number across every digit. For example, branch
    ''' 10 stored with digits "1" and "X" gives 2. A failed query returns 0, which
    ''' sbbButtonBar_Exclui treats like a single row, so every reference check then runs.
    ''' </summary>
    Private Function ExisteAgencias(ByVal PBanco As Short, ByVal pAgencia As Short) As Short

        Dim SQL As String

        Dim snp As DAORecordset


        'se retornar o numront será menor que 2 usa a consulta via NrAgencia

        SQL = "SELECT * FROM Agencia
            WHERE NrBanco = " & CStr(PBanco) & "
                AND NrAgencia = " & CStr(pAgencia)

        If Not supConsultaSQL(SQL, 0, glbDatabaseEmpresaODBC, snp) Then
            ExisteAgencias = 0
            Exit Function
        End If

        Try

            ExisteAgencias = snp.RecordCount
        Finally
            snp.Close()
        End Try

    End Function

    ''' <summary>
    ''' Runs only the shared field validation; nothing else depends on the result. chkResto_Leave
    ''' below does the same for the other check digit option.
    ''' </summary>
    Public Sub chkModuloResto_Leave()
        Try

            If Not supValidaCampo(chkModuloResto) Then
                Exit Sub
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkResto_Leave()
        Try

            If Not supValidaCampo(chkResto) Then
                Exit Sub
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps to the branch with the next lower number in the current bank. The query has no TOP,
    ''' but its descending order puts the nearest lower number first. With branches 3, 7 and 12, and
    ''' 12 shown, branch 7 is loaded. The button stays disabled while the query runs and is enabled
    ''' again at the end.
    ''' </summary>
    Public Sub cmdAgenciaAnterior_Click()
        Try
            Dim wSql As String
            Dim snp As DAORecordset

            cmdAgenciaAnterior.Enabled = False

            wSql = String.Format("SELECT * 
                FROM Agencia 
                WHERE NrBanco = {0} 
                    AND NrAgencia < {1} 
                 ORDER BY NrBanco, NrAgencia DESC",
                                 Val(mskNrBanco.Text),
                                 Val(MskNrAgencia.Text))

            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                ' When there is no lower branch, nothing is loaded. Focus returns to the branch
                ' number while it is still editable, and otherwise to the digit.
                If snp.EOF Then
                    cmdAgenciaAnterior.Enabled = True

                    If MskNrAgencia.Enabled Then
                        supVoltaCampo(MskNrAgencia)
                    Else
                        supVoltaCampo(txtDgAgencia)
                    End If

                    Exit Sub
                Else
                    ' Both the number and the digit are copied, so LeituraAgencia filters on that
                    ' exact row and not on any digit of that number.
                    MskNrAgencia.Text = CInt(snp("NrAgencia").Value)
                    txtDgAgencia.Text = snp("DgAgencia").Value
                End If

            Finally
                snp.Close()
            End Try

            LeituraAgencia()

            ' While a branch is on screen, the branch number and all four bank navigation buttons
            ' are locked, so the bank cannot change under the loaded branch. Limpa_Form and
            ' LimpaAgencia unlock them again.
            MskNrAgencia.Enabled = False
            cmdPrimeirobanco.Enabled = False
            cmdBancoAnterior.Enabled = False
            cmdProximoBanco.Enabled = False
            cmdUltimoBanco.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            supVoltaCampo(txtDgAgencia)
            cmdAgenciaAnterior.Enabled = True

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the bank with the next lower number. With banks 1, 33 and 237, and 237 shown, bank
    ''' 33 is loaded. On the first bank, focus simply returns to a bank field.
    ''' </summary>
    Public Sub cmdBancoAnterior_Click()
        Try
            Dim wSql As String
            Dim snp As DAORecordset

            cmdBancoAnterior.Enabled = False

            wSql = String.Format("SELECT * 
                FROM Banco 
                WHERE NrBanco < {0} 
                ORDER BY NrBanco DESC", Val(mskNrBanco.Text))

            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    cmdBancoAnterior.Enabled = True

                    If mskNrBanco.Enabled Then
                        supVoltaCampo(mskNrBanco)
                    Else
                        supVoltaCampo(txtNmBanco)
                    End If

                    Exit Sub
                Else
                    mskNrBanco.Text = snp("NrBanco").Value
                End If

            Finally
                snp.Close()
            End Try

            ' Once a bank is loaded, its number field is locked, and the save and delete buttons
            ' follow the permission helpers. LeituraBanco then fills the other bank fields from
            ' the number just set.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskNrBanco.Enabled = False
            LeituraBanco()
            cmdBancoAnterior.Enabled = True
            glfInIncluirBanco = 0


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic table lookup on the current bank's branches. The glb values are the
    ''' lookup's inputs. glbRetorno names two return fields, so after supRetiraRetorno takes the
    ''' number, glbItemSelect still holds the digit.
    ''' </summary>
    Public Sub MskNrAgencia_ButtonClick()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Agência"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbNomeTabela = "Agencia"
            glbCampo = "[NrAgencia] [dgAgencia] [NmAgencia]"
            glbNomeColunas = "[Número] [Dígito] [Nome]"
            glbRetorno = "NrAgencia DgAgencia"
            glbSQL = "SELECT * FROM Agencia WHERE NrBanco = " & Val(mskNrBanco.Text) & " order by NrAgencia"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                MskNrAgencia.Text = supRetiraRetorno()         '* Nro.Agencia
                txtDgAgencia.Text = glbItemSelect                     '* Dígito da Agencia
            End If

            ' An empty branch number after the lookup means nothing was chosen and no earlier
            ' value was present, so focus goes back to the field instead of reading a branch.
            If MskNrAgencia.Text = "" Then
                supVoltaCampo(MskNrAgencia)
            Else
                LeituraAgencia()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a municipality, because bairros are looked up by country, UF and municipality. A
    ''' chosen code is written into the field, and a simulated TAB moves focus on, so the field's
    ''' own Leave check runs next.
    ''' </summary>
    Public Sub MskCdBairro_ButtonClick()
        Try
            If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

            ConsultaBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)))
            supVoltaCampo(MskCdBairro)

            If glbItemSelect <> "" Then
                MskCdBairro.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)                 'Simula tecla TAB
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the country/UF caption when the municipality has no description, so an old caption
    ''' does not stay next to an empty municipality. The other Enter handlers below repeat this.
    ''' </summary>
    Public Sub MskNrAgencia_Enter()
        Try

            If mskcdMunicipio.Description = "" Then
                lblNmPais.Caption = ""
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Bank lookup sorted by name. A choice is loaded immediately through LeituraBanco, and a
    ''' cancelled lookup returns focus to the bank number.
    ''' </summary>
    Public Sub mskNrBanco_ButtonClick()
        Try
            glbTituloConsulta = "Banco"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbNomeTabela = "Banco"
            glbCampo = "[NrBanco][NmBanco]"
            glbNomeColunas = "[Número] [Nome]"
            glbRetorno = "NrBanco"
            glbSQL = "SELECT * FROM Banco ORDER BY NmBanco"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskNrBanco.Text = glbItemSelect
                LeituraBanco()
            Else
                supVoltaCampo(mskNrBanco)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a logradouro in the current municipality, then fills bairro, CEP and
    ''' address text from its PosicaoLogradouro rows. The chosen code is stored in glfLogradouroAnt
    ''' so the Leave that follows does not repeat the lookup.
    ''' </summary>
    Public Sub mskCdLogradouro_ButtonClick()
        Try
            ConsultaLogradouro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)))

            If glbItemSelect <> "" Then
                mskCdLogradouro.Text = glbItemSelect
                glfLogradouroAnt = CShort(mskCdLogradouro.Text)
            Else
                supVoltaCampo(mskCdLogradouro)

                Exit Sub
            End If

            ' Confirms that the code exists and keeps its name for building the address text
            ' below.
            glfNmLogradouro = ProcuraLogradouro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), mskCdLogradouro.Text)

            If glfNmLogradouro = "" Then
                supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdLogradouro)
            Else
                Dim wSql As String

                '* Filtragem
                wSql = String.Format("SELECT TOP 1 * 
                    FROM PosicaoLogradouro 
                    WHERE CdPais = {0} 
                        AND cdUf = {1} 
                        AND cdMunicipio = {2} 
                        AND CdLogradouro = {3}",
                                     glfCdPaisLogradouro,
                                     glfCdUFLogradouro,
                                     Val(mskcdMunicipio.Text),
                                     Val(mskCdLogradouro.Text))


                ' A first TOP 1 query checks whether the logradouro has any position row. With
                ' none, bairro, CEP and address stay as the user left them.
                If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPosicaoLograd) Then
                    Exit Sub
                End If

                Try
                    ' A TOP 2 query then separates one position from several. MoveLast makes
                    ' RecordCount cover both rows, and a count of 2 means there are at least two
                    ' segments, so ConsultaPosicao lets the user choose. Otherwise the single row
                    ' is reopened and its segment is taken.
                    If Not snpPosicaoLograd.EOF Then
                        wSql = String.Format("SELECT TOP 2 * 
                            FROM PosicaoLogradouro 
                            WHERE CdPais = {0} 
                                AND cdUf = {1} 
                                AND cdMunicipio = {2} 
                                AND CdLogradouro = {3}",
                                             glfCdPaisLogradouro,
                                             glfCdUFLogradouro,
                                             Val(mskcdMunicipio.Text),
                                             Val(mskCdLogradouro.Text))

                        If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPosicaoLograd) Then
                            Exit Sub
                        End If

                        snpPosicaoLograd.MoveLast(0)

                        If snpPosicaoLograd.RecordCount = 2 AndAlso Not snpPosicaoLograd.EOF Then
                            ConsultaPosicao()
                        Else
                            wSql = String.Format("SELECT TOP 1 * 
                                FROM PosicaoLogradouro 
                                WHERE CdPais = {0} 
                                    AND cdUf = {1} 
                                    AND cdMunicipio = {2} 
                                    AND CdLogradouro = {3}",
                                                 glfCdPaisLogradouro,
                                                 glfCdUFLogradouro,
                                                 Val(mskcdMunicipio.Text),
                                                 Val(mskCdLogradouro.Text))

                            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPosicaoLograd) Then
                                Exit Sub
                            End If

                            glfNrSegmento = snpPosicaoLograd("nrSegmento").Value
                        End If

                        ' A positive segment means a row was chosen. Its bairro, CEP and
                        ' type-plus-name address are copied, and those three fields are locked
                        ' because they now come from the logradouro. For example, a type name "AV
                        ' " and a name "CENTRAL  " give "AV CENTRAL" after RTrim.
                        If glfNrSegmento > 0 Then
                            MskCdBairro.Text = snpPosicaoLograd("cdBairro").Value
                            MskCdBairro.Description = _
                                ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(snpPosicaoLograd("cdBairro").Value))

                            mskCdCep.Text = snpPosicaoLograd("cdCep").Value
                            glfNrSegmento = snpPosicaoLograd("nrSegmento").Value
                            txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLograd("cdTipoLogradouro").Value)) & _
                                " " & RTrim(glfNmLogradouro)
                            txtDsEndereco.Enabled = False
                            MskCdBairro.Enabled = False
                            mskCdCep.Enabled = False
                            supVoltaCampo(txtDsComplemento)
                        Else
                            supVoltaCampo(mskCdLogradouro)
                        End If
                    End If

                Finally
                    snpPosicaoLograd.Close()
                End Try
            End If
            ' Final focus depends on the segment: 0 sends the user back to the logradouro, and any
            ' other value moves on to the complement.
            If glfNrSegmento = 0 Then
                supVoltaCampo(mskCdLogradouro)
            Else
                supVoltaCampo(txtDsComplemento)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Municipality lookup whose selection carries code, name, UF and country, in that order. Each
    ''' supRetiraRetorno call removes the next field from glbItemSelect. The country and UF become
    ''' the shared address keys for the later bairro and logradouro lookups.
    ''' </summary>
    Public Sub MSkCdMunicipio_ButtonClick()
        Try
            glbParametro = ""
            ConsultaTabela("Municipio", "")

            If glbItemSelect <> "" Then
                mskcdMunicipio.Text = supRetiraRetorno()         '* Cód
                mskcdMunicipio.Description = supRetiraRetorno()                      '* Nome
                glfCdUFLogradouro = supRetiraRetorno()                        '* UF
                glfCdPaisLogradouro = supRetiraRetorno()                        '* Pais
                lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                ' ProcuraUF's result is placed in glbItemSelect so supRetiraRetorno can split it.
                ' The second field taken is appended to the country caption after "  -  ", and
                ' glbSQL serves only as a scratch string here.
                glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()

                lblNmPais.Caption += "  -  " & glbSQL
                supVoltaCampo(mskCdLogradouro)
            Else
                supVoltaCampo(mskcdMunicipio)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes either the current branch, when a branch number is filled, or the whole bank with
    ''' all its branches and addresses, when it is empty. Reference checks run first, then the
    ''' confirmation and the authorization check, then the deletes inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not supCampoPreenchido(txtNmBanco) Then
                Exit Sub
            End If

            If MskNrAgencia.Text <> "" Then
                ' Each Procura helper returns a Boolean narrowed to Short, so a found reference
                ' arrives as -1 and no reference as 0. A failed query also yields 0, which lets
                ' the delete proceed.
                If ExisteAgencias(CType(mskNrBanco.Text, Short), CType(MskNrAgencia.Text, Short)) < 2 Then
                    'NrAgencia Menor que 2 significa que nao existe mais nenhuma agencia registrada com o Num e Digito antes informados e será necessário a pesquisa com o NumRONT de todas agencias vinculadas ao banco informado para procurar se esta sendo usada
                    If ProcuraAgencia(CStr(mskNrBanco.Text), CStr(MskNrAgencia.Text), txtDgAgencia.Text) = -1 Then
                        supSMsgBox("Existe Funcionário cadastrado nesta Agência.", vbExclamation)
                        supVoltaCampo(txtNmAgencia)
                        Exit Sub
                    End If
                    If ProcuraAgenciaEntidade(CStr(mskNrBanco.Text), CStr(MskNrAgencia.Text), txtDgAgencia.Text) = -1 Then
                        supSMsgBox("Existe Entidade Externa cadastrada nesta Agência.", vbExclamation)
                        supVoltaCampo(txtNmAgencia)
                        Exit Sub
                    End If

                    If ProcuraAgenciaBeneficiario(CStr(mskNrBanco.Text), CStr(MskNrAgencia.Text), txtDgAgencia.Text) = -1 Then
                        supSMsgBox("Existe Beneficiário cadastrado nesta Agência.", vbExclamation)
                        supVoltaCampo(txtNmAgencia)
                        Exit Sub
                    End If

                    If ProcuraAgenciaFichaFinanceiraHeader(CStr(mskNrBanco.Text), CStr(MskNrAgencia.Text), txtDgAgencia.Text) = -1 Then
                        supSMsgBox("Existe Ficha Financeira cadastrada nesta Agência.", vbExclamation)
                        supVoltaCampo(txtNmAgencia)
                        Exit Sub
                    End If
                End If
            Else
                ' Bank-level checks look for any row that uses the bank number, whatever the
                ' branch. They follow the same order as the branch checks and stop at the first
                ' hit, showing its message and moving focus to the branch number.
                If procuraBanco(mskNrBanco.Text) = -1 Then
                    supSMsgBox("Existe Funcionário cadastrado neste Banco.", vbExclamation)
                    supVoltaCampo(MskNrAgencia)
                    Exit Sub
                End If
                If procuraBancoEntidade(mskNrBanco.Text) = -1 Then
                    supSMsgBox("Existe Entidade Externa cadastrada neste Banco.", vbExclamation)
                    supVoltaCampo(MskNrAgencia)
                    Exit Sub
                End If
                If ProcuraBancoBeneficiario(mskNrBanco.Text) = -1 Then
                    supSMsgBox("Existe Beneficiário neste Banco.", vbExclamation)
                    supVoltaCampo(MskNrAgencia)
                    Exit Sub
                End If
                If ProcuraBancoFichaFinanceiraHeader(CShort(mskNrBanco.Text)) = -1 Then
                    supSMsgBox("Existe Ficha Financeira cadastrada neste Banco.", vbExclamation)
                    supVoltaCampo(MskNrAgencia)
                    Exit Sub
                End If
            End If

            If MskNrAgencia.Text <> "" Then
                If supFMsgBox("Confirma a exclusão da Agência?", vbQuestion + vbYesNo, 0) = vbNo Then
                    supVoltaCampo(txtNmAgencia)
                    Exit Sub
                End If

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                ' The Agencia row and its EnderecoAgencia row are removed by bank, number and
                ' digit, so other digits of the same number remain. A statement that fails rolls
                ' back and leaves; an exception rolls back and is rethrown to the outer handler.
                supBeginTrans()

                Try
                    If Not supCreateRecordset(String.Format("DELETE FROM Agencia 
                        WHERE NrBanco = {0}
                            AND NrAgencia = {1}
                            AND DgAgencia = ""{2}"" ",
                                                            Val(mskNrBanco.Text),
                                                            Val(MskNrAgencia.Text),
                                                            supDuplicaAspas(txtDgAgencia.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DELETE_RECORDSET, glbPlataforma) Then

                        supRollback()
                        Exit Sub
                    End If

                    '* Deleta EnderecoAgencia
                    If Not supCreateRecordset(String.Format("DELETE FROM EnderecoAgencia 
                        WHERE NrBanco = {0}
                            AND NrAgencia = {1}
                            AND DgAgencia = ""{2}"" ",
                                                            Val(mskNrBanco.Text),
                                                            Val(MskNrAgencia.Text),
                                                            supDuplicaAspas(txtDgAgencia.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DELETE_RECORDSET, glbPlataforma) Then

                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC EnderecoAgencia-NrBanco:" & (mskNrBanco.Text) & "-Agencia:" & (MskNrAgencia.Text))

                    supCommitTrans()
                Catch excecao As Exception
                    supRollback()
                    Throw
                End Try

                ' LimpaAgencia keeps the bank on screen and proposes the next branch number for
                ' it.
                LimpaAgencia()
            Else
                If supFMsgBox("Será excluído o Banco e suas Agências. Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                    supVoltaCampo(txtNmBanco)
                    Exit Sub
                End If

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                ' Bank, branches and addresses are deleted in that order within one transaction,
                ' and each step is logged. A failed statement or an exception rolls back all three
                ' deletes together.
                supBeginTrans()

                Try
                    If Not supCreateRecordset(String.Format("DELETE FROM Banco WHERE NrBanco = {0}", Val(mskNrBanco.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DELETE_RECORDSET, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC Banco-NrBanco:" & (mskNrBanco.Text))

                    If Not supCreateRecordset(String.Format("DELETE FROM Agencia WHERE NrBanco = {0}", Val(mskNrBanco.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DELETE_RECORDSET, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC Agencia-NrBanco:" & (mskNrBanco.Text) & "-NrAgencia:" & (MskNrAgencia.Text))

                    '* Deleta EnderecoAgencia
                    If Not supCreateRecordset(String.Format("DELETE FROM EnderecoAgencia WHERE NrBanco = {0}", Val(mskNrBanco.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DELETE_RECORDSET, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXC EnderecoAgencia-NrBanco:" & (mskNrBanco.Text) & "-NrAgencia:" & (MskNrAgencia.Text))

                    '* DELETE (fltfiltroresultado) para Forçar nova consulta
                    DeletaFiltroResultadoCod(0, 0, 22) ' Municipio
                    DeletaFiltroResultadoCod(0, 0, 23) ' Logradouro
                    DeletaFiltroResultadoCod(0, 0, 24) ' bairro

                    supCommitTrans()
                Catch excecao As Exception
                    supRollback()

                    Throw
                End Try
            End If

            ' Both delete paths end by clearing the whole form, including the bank.
            supLimpaForm(Form)

        Catch excecao As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the bank part, then validates the branch part only when some branch field has
    ''' content, then writes Banco, Agencia and EnderecoAgencia in one transaction. Errors jump to
    ''' L1, where supVerificaErro's answer decides between retrying the failing statement and
    ''' clearing the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo L1

        'Número do Banco e nome do banco são obrigatórios
        If Not supCampoPreenchido(txtNmBanco) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(cboInBanco) Then
            Exit Sub
        End If
        '********************************************************************************

        'Se "nrPesosCalculoDigito" estiver preenchido é obrigatório incluir o tamanho mínimo de 4 caracteres
        If Len6(txtdsPesosCalculoDigito.Text) < 4 And OptModulo11.Value Then
            supSMsgBox("O campo Peso deve conter no mínimo 4 caracteres.", vbExclamation)
            supVoltaCampo(txtdsPesosCalculoDigito)

            Exit Sub
        End If

        'Se o nrPesosCalculoDigito preenchido obriga a informar o inModuloCalculoDigito
        If Trim(txtdsPesosCalculoDigito.Text) <> "" Then
            If Not OptModulo11.Value And Not OptModulo10.Value Then
                supSMsgBox("Falta informar o módulo de cálculo Dígito Conta Corrente.", vbExclamation)
                supVoltaCampo(txtdsPesosCalculoDigito)
                Exit Sub
            End If

            'Se o nrPesosCalculoDigito preenchido obriga a informar o inDVResto
            If Not chkResto.Checked And Not chkModuloResto.Checked Then
                supSMsgBox("Informe a opção do dígito verificador.", vbExclamation)
                supVoltaCampo(chkResto)
                Exit Sub
            End If
        End If

        '********************************************************************************

        '* Número da agência, nome da agência e cidade são obrigatórios

        If MskNrAgencia.Text = "" And txtNmAgencia.Text = "" And txtDsEndereco.Text = "" And MskCdBairro.Text = "" And mskCdCep.Text = "" And mskcdMunicipio.Text = "" Then
            'Nada
        Else
            ' The branch block is skipped when every branch field is empty, so a bank can be saved
            ' on its own. Once any of those fields has content, the branch name and municipality
            ' become required.
            If Not supCampoPreenchido(txtNmAgencia) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdMunicipio) Then
                Exit Sub
            End If
            '*********************************************************************************************

            mskcdMunicipio.Description = LeituraMunicipio(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)))
            ' LeituraMunicipio gives an empty description for a code unknown under the current
            ' country and UF, and that blocks the save.
            If mskcdMunicipio.Description = "" Then
                supSMsgBox("Município não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdMunicipio)

                Exit Sub
            End If

            '*********************************************************************************************

            If mskCdLogradouro.Text = "" Then
                ' An empty logradouro is stored as 0, which marks a manually typed address. Only
                ' nonzero codes are checked against the logradouro table.
                mskCdLogradouro.Text = "0"
            End If

            If IsNull(glfNrSegmento) Then
                glfNrSegmento = 0
            End If

            If mskCdLogradouro.Text <> "0" Then
                glfNmLogradouro = ProcuraLogradouro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), mskCdLogradouro.Text)

                If glfNmLogradouro = "" Then
                    supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdLogradouro)

                    Exit Sub
                End If
            End If

            If Not supCampoPreenchido(mskNrEndereco) Then
                Exit Sub
            End If

            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If

            ' The bairro is required and must resolve to a name under the current country, UF and
            ' municipality. The CEP must be nonzero, so both "0" and an empty field are refused.
            If IsNull(MskCdBairro.Text) Or MskCdBairro.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(MskCdBairro)

                Exit Sub
            Else
                MskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(Val(MskCdBairro.Text)))
                If Trim(MskCdBairro.Description) = "" Then
                    supSMsgBox("Bairro não cadastrado.", vbExclamation)
                    supVoltaCampo(MskCdBairro)

                    Exit Sub
                End If
            End If

            If mskCdCep.Text = "" Or Val(mskCdCep.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdCep)

                Exit Sub
            End If
        End If

        '*********************************************************************************************
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Authorization is checked only after validation has passed, just before the transaction
        ' begins.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        Dim SQLCmd As String
        Dim wAcao As Short

        supBeginTrans()

        ' Existence test for the bank. The result is read from glbSnapShot, so the code relies on
        ' supCreateRecordset leaving it there when no recordset variable is passed.
        SQLCmd = "SELECT TOP 1 NrBanco FROM Banco WHERE NrBanco = " & Val(mskNrBanco.Text)

        If Not supCreateRecordset(SQLCmd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma) Then
            supRollback()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            GoTo Fim
        End If

        ' EOF is True for a new bank, and stored in a Short it becomes -1, which selects INSERT; 0
        ' selects UPDATE. wAcao records the choice so the log entry says INC or ALT.
        glfInIncluirBanco = glbSnapShot.EOF()
        glbSnapShot.Close()

        If glfInIncluirBanco Then
            wAcao = 0

            ' Values follow the column list: module (11, 10 or 0), weights as a number, the check
            ' digit flag, the name with quotes doubled, and the BANCO_LISTA Id from the combo's
            ' ItemData. Weights "2345", module 11 and chkModuloResto checked give 11, 2345, -1,
            ' since CInt(True) is -1. Only chkModuloResto is stored; chkResto counts only in the
            ' validation.
            SQLCmd = "INSERT INTO Banco (NrBanco, InModuloCalculoDigito, nrPesosCalculoDigito, InDVResto, NmBanco, BancoId) VALUES ("
            SQLCmd = SQLCmd & Val(mskNrBanco.Text) & ", "
            If Trim(txtdsPesosCalculoDigito.Text) <> "" Then
                If OptModulo11.Value = -1 Then
                    SQLCmd = SQLCmd & "11, "
                    If txtdsPesosCalculoDigito.Text <> "" Then
                        SQLCmd = SQLCmd & CDbl(txtdsPesosCalculoDigito.Text) & ", "
                    Else
                        SQLCmd = SQLCmd & "0, "
                    End If
                    SQLCmd = SQLCmd & CInt(chkModuloResto.Checked) & ", "
                ElseIf OptModulo10.Value = -1 Then
                    SQLCmd = SQLCmd & "10, "
                    If txtdsPesosCalculoDigito.Text <> "" Then
                        SQLCmd = SQLCmd & CDbl(txtdsPesosCalculoDigito.Text) & ", "
                    Else
                        SQLCmd = SQLCmd & "0, "
                    End If
                    SQLCmd = SQLCmd & CInt(chkModuloResto.Checked) & ", "
                Else
                    SQLCmd = SQLCmd & "0, "
                    SQLCmd = SQLCmd & "0, "
                    SQLCmd = SQLCmd & "0, "
                End If

            Else
                SQLCmd = SQLCmd & "0, "
                SQLCmd = SQLCmd & "0, "
                SQLCmd = SQLCmd & "0, "
            End If
            SQLCmd = SQLCmd & "'" & Replace(txtNmBanco.Text, "'", "''") & "'"
            SQLCmd = SQLCmd & "," & Me.cboInBanco.ItemData(Me.cboInBanco.ListIndex) & ")"


        Else
            wAcao = -1

            ' The UPDATE mirrors the INSERT. Without weights, or with neither module chosen,
            ' module, weights and flag are all reset to 0, so stale settings do not survive.
            SQLCmd = "UPDATE Banco SET "
            SQLCmd = SQLCmd & "NmBanco = '" & Replace(txtNmBanco.Text, "'", "''") & "',"
            SQLCmd = SQLCmd & "BancoId = " & Me.cboInBanco.ItemData(Me.cboInBanco.ListIndex) & ","

            If Trim(txtdsPesosCalculoDigito.Text) <> "" Then
                If OptModulo11.Value = -1 Then
                    SQLCmd = SQLCmd & "InModuloCalculoDigito = 11, "
                    If txtdsPesosCalculoDigito.Text <> "" Then
                        SQLCmd = SQLCmd & "nrPesosCalculoDigito = " & CDbl(txtdsPesosCalculoDigito.Text) & ", "
                    Else
                        SQLCmd = SQLCmd & "nrPesosCalculoDigito = 0, "
                    End If
                    SQLCmd = SQLCmd & "inDVResto = " & CInt(chkModuloResto.Checked) & " "
                ElseIf OptModulo10.Value = -1 Then
                    SQLCmd = SQLCmd & "InModuloCalculoDigito = 10,"
                    If txtdsPesosCalculoDigito.Text <> "" Then
                        SQLCmd = SQLCmd & "nrPesosCalculoDigito = " & CDbl(txtdsPesosCalculoDigito.Text) & ", "
                    Else
                        SQLCmd = SQLCmd & "nrPesosCalculoDigito = 0, "
                    End If
                    SQLCmd = SQLCmd & "inDVResto = " & CInt(chkModuloResto.Checked) & " "
                Else
                    SQLCmd = SQLCmd & "InModuloCalculoDigito = 0,"
                    SQLCmd = SQLCmd & "nrPesosCalculoDigito = 0, "
                    SQLCmd = SQLCmd & "inDVResto = 0 "
                End If

            Else
                SQLCmd = SQLCmd & "InModuloCalculoDigito = 0,"
                SQLCmd = SQLCmd & "nrPesosCalculoDigito = 0, "
                SQLCmd = SQLCmd & "inDVResto = 0 "
            End If


            SQLCmd = SQLCmd & "WHERE NrBanco = " & Val(mskNrBanco.Text)

        End If

        If Not supCreateRecordset(SQLCmd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UPDATE_RECORDSET, glbPlataforma) Then
            supRollback()
            GoTo Fim
        End If

        supLogAtualizacao(sbbButtonBar.Menu, If(wAcao = 0, "INC", "ALT") & " Banco-NrBanco:" & (mskNrBanco.Text))

        ' Branch rows are written only when a branch number is present, which matches the skip of
        ' branch validation above.
        If MskNrAgencia.Text <> "" And Not IsNull(MskNrAgencia.Text) Then
            '* Alterar Agencia.
            SQLCmd = "SELECT TOP 1 NrBanco, NrAgencia FROM Agencia WHERE NrBanco = " & Val(mskNrBanco.Text)
            ' The existence test includes the digit. Changing the digit of a loaded branch
            ' therefore finds no row and inserts a new one, and the row with the old digit is
            ' removed further down.
            SQLCmd = SQLCmd & " AND NrAgencia = " & Val(MskNrAgencia.Text)
            SQLCmd = SQLCmd & " And DgAgencia = """ & supDuplicaAspas(txtDgAgencia.Text) & """"

            If Not supCreateRecordset(SQLCmd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma) Then
                supRollback()

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                GoTo Fim
            End If

            glfInIncluirAgencia = glbSnapShot.EOF
            glbSnapShot.Close()

            If glfInIncluirAgencia Then
                wAcao = 0

                SQLCmd = "INSERT INTO Agencia ("
                SQLCmd = SQLCmd & "NrBanco, "
                SQLCmd = SQLCmd & "NrAgencia, "
                SQLCmd = SQLCmd & "DgAgencia, "
                SQLCmd = SQLCmd & "NmAgencia) VALUES ("
                SQLCmd = SQLCmd & Val(mskNrBanco.Text) & ", "
                SQLCmd = SQLCmd & Val(MskNrAgencia.Text) & ", "
                ' An empty digit or name is stored as one space. The digit is wrapped in single
                ' quotes doubled by Replace, and the name in double quotes doubled by
                ' supDuplicaAspas.
                SQLCmd = SQLCmd & "'" & Replace(If(txtDgAgencia.Text = "" Or IsNull(txtDgAgencia.Text), " ", txtDgAgencia.Text), "'", "''") & "', "
                SQLCmd = SQLCmd & """" & supDuplicaAspas(If(txtNmAgencia.Text = "", " ", txtNmAgencia.Text)) & """)"
            Else
                wAcao = -1

                SQLCmd = "UPDATE Agencia SET "
                SQLCmd = SQLCmd & "DgAgencia = '" & Replace(If(txtDgAgencia.Text = "" Or IsNull(txtDgAgencia.Text), " ", txtDgAgencia.Text), "'", "''") & "', "
                SQLCmd = SQLCmd & "NmAgencia = """ & supDuplicaAspas(If(txtNmAgencia.Text = "" Or IsNull(txtNmAgencia.Text), " ", txtNmAgencia.Text)) & """ "
                SQLCmd = SQLCmd & "WHERE NrBanco = " & Val(mskNrBanco.Text)
                SQLCmd = SQLCmd & " AND NrAgencia = " & Val(MskNrAgencia.Text)
                SQLCmd = SQLCmd & " AND DgAgencia = """ & supDuplicaAspas(txtDgAgencia.Text) & """"
            End If

            If Not supCreateRecordset(SQLCmd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UPDATE_RECORDSET, glbPlataforma) Then
                supRollback()

                GoTo Fim
            End If

            supLogAtualizacao(sbbButtonBar.Menu, (If(wAcao = 0, "INC", "ALT") & " Agencia-NrBanco:" & mskNrBanco.Text & "-NrAgencia:" & MskNrAgencia.Text & " Digito: " & txtDgAgencia.Text))


        End If

        '      * Alterar EnderecoAgencia.
        If MskNrAgencia.Text <> "" And Not IsNull(MskNrAgencia.Text) Then
            ' The address lookup matches the digit only when one is typed. With a blank digit, the
            ' address row of any digit for that branch number is found.
            If Trim(txtDgAgencia.Text) <> "" Then
                SQLCmd = "SELECT TOP 1 * FROM EnderecoAgencia WHERE NrBanco = " & Val(mskNrBanco.Text)
                SQLCmd = SQLCmd & " And NrAgencia = " & Val(MskNrAgencia.Text)
                SQLCmd = SQLCmd & " And DgAgencia = """ & supDuplicaAspas(txtDgAgencia.Text) & """"
            Else
                SQLCmd = "SELECT TOP 1 * FROM EnderecoAgencia WHERE NrBanco = " & Val(mskNrBanco.Text)
                SQLCmd = SQLCmd & " And NrAgencia = " & Val(MskNrAgencia.Text)
            End If


            If Not supCreateRecordset(SQLCmd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma) Then
                supRollback()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                GoTo Fim
            End If


            ' Chooses between inserting and updating the address; the UPDATE targets the exact
            ' digit. Bairro, CEP and municipality pass through Val before CInt, so text such as ""
            ' becomes 0 rather than raising a conversion error.
            If glbSnapShot.EOF Then
                wAcao = 0

                SQLCmd = "INSERT INTO EnderecoAgencia ("
                SQLCmd = SQLCmd & "NrBanco, "
                SQLCmd = SQLCmd & "NrAgencia, "
                SQLCmd = SQLCmd & "DgAgencia, "
                SQLCmd = SQLCmd & "CdPais, "
                SQLCmd = SQLCmd & "CdUF, "
                SQLCmd = SQLCmd & "CdLogradouro, "
                SQLCmd = SQLCmd & "NrSegmento, "
                SQLCmd = SQLCmd & "DsEndereco, "
                SQLCmd = SQLCmd & "DsComplemento, "
                SQLCmd = SQLCmd & "NrEndereco, "
                SQLCmd = SQLCmd & "CdBairro, "
                SQLCmd = SQLCmd & "CdCEP, "
                SQLCmd = SQLCmd & "CdMunicipio) VALUES ("
                SQLCmd = SQLCmd & Val(mskNrBanco.Text) & ", "
                SQLCmd = SQLCmd & Val(MskNrAgencia.Text) & ", "

                SQLCmd = SQLCmd & """" & supDuplicaAspas(txtDgAgencia.Text) & """, "
                SQLCmd = SQLCmd & glfCdPaisLogradouro & ", "
                SQLCmd = SQLCmd & glfCdUFLogradouro & ", "
                SQLCmd = SQLCmd & CInt(mskCdLogradouro.Text) & ", "
                SQLCmd = SQLCmd & glfNrSegmento & ", "
                SQLCmd = SQLCmd & "'" & Replace(If(txtDsEndereco.Text = "" Or IsNull(txtDsEndereco.Text), " ", txtDsEndereco.Text), "'", "''") & "', "
                SQLCmd = SQLCmd & "'" & Replace(If(txtDsComplemento.Text = "" Or IsNull(txtDsComplemento.Text), " ", txtDsComplemento.Text), "'", "''") & "', "
                SQLCmd = SQLCmd & Val(mskNrEndereco.Text) & ", "
                SQLCmd = SQLCmd & CInt(Val(MskCdBairro.Text)) & ", "
                SQLCmd = SQLCmd & CInt(Val(mskCdCep.Text)) & ", "
                SQLCmd = SQLCmd & If(mskcdMunicipio.Text = "" Or IsNull(mskcdMunicipio.Text), 0, CInt(Val(mskcdMunicipio.Text))) & ")"
            Else
                wAcao = -1

                SQLCmd = "UPDATE EnderecoAgencia SET "
                SQLCmd = SQLCmd & "CdPais = " & CInt(glfCdPaisLogradouro) & ", "
                SQLCmd = SQLCmd & "CdUF = " & CInt(glfCdUFLogradouro) & ", "
                SQLCmd = SQLCmd & "CdLogradouro = " & CInt(mskCdLogradouro.Text) & ", "
                SQLCmd = SQLCmd & "NrSegmento = " & CInt(glfNrSegmento) & ", "
                SQLCmd = SQLCmd & "DsEndereco = '" & Replace(If(txtDsEndereco.Text = "" Or IsNull(txtDsEndereco.Text), " ", txtDsEndereco.Text), "'", "''") & "', "
                SQLCmd = SQLCmd & "DsComplemento = '" & Replace(If(txtDsComplemento.Text = "" Or IsNull(txtDsComplemento.Text), " ", txtDsComplemento.Text), "'", "''") & "', "
                SQLCmd = SQLCmd & "NrEndereco = " & Val(mskNrEndereco.Text) & ", "
                SQLCmd = SQLCmd & "CdBairro = " & CInt(Val(MskCdBairro.Text)) & ", "
                SQLCmd = SQLCmd & "CdCEP = " & CInt(Val(mskCdCep.Text)) & ", "
                SQLCmd = SQLCmd & "CdMunicipio = " & If(mskcdMunicipio.Text = "" Or IsNull(mskcdMunicipio.Text), 0, CInt(Val(mskcdMunicipio.Text))) & " "
                SQLCmd = SQLCmd & "WHERE NrBanco = " & Val(mskNrBanco.Text)
                SQLCmd = SQLCmd & " And NrAgencia = " & Val(MskNrAgencia.Text)
                SQLCmd = SQLCmd & " And DgAgencia = """ & supDuplicaAspas(txtDgAgencia.Text) & """"
            End If

            ' The snapshot is closed only after the statement is built, because the EOF test above
            ' still reads it.
            glbSnapShot.Close()

            If Not supCreateRecordset(SQLCmd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UPDATE_RECORDSET, glbPlataforma) Then
                supRollback()

                GoTo Fim
            End If

            supLogAtualizacao(sbbButtonBar.Menu, (If(wAcao = 0, "INC", "ALT") & " EnderecoAgencia-NrBanco:" & mskNrBanco.Text & "-NrAgencia:" & MskNrAgencia.Text & " Digito: " & txtDgAgencia.Text))
        End If

        ' locdgAgenciaLido holds the digit present when the branch was last read. If it differs,
        ' the rows saved under the old digit are deleted, which completes a digit change as
        ' insert-new plus delete-old. For example, a branch read as "3" and saved as "X" gets its
        ' "X" rows written above and its "3" rows removed here.
        If locdgAgenciaLido <> txtDgAgencia.Text Then
            'usuário alterou o digito, apagar dados antigos
            SQLCmd = "DELETE * FROM Agencia "
            SQLCmd = SQLCmd & " WHERE NrBanco = " & Val(mskNrBanco.Text)
            SQLCmd = SQLCmd & " And NrAgencia = " & Val(MskNrAgencia.Text)

            SQLCmd = SQLCmd & " And DgAgencia = """ & supDuplicaAspas(locdgAgenciaLido) & """"

            If Not supExecutaSQL(SQLCmd, 0, glbDatabaseEmpresaODBC) Then
                supRollback()
                GoTo Fim
            End If

            SQLCmd = "DELETE * FROM EnderecoAgencia "
            SQLCmd = SQLCmd & "WHERE NrBanco = " & Val(mskNrBanco.Text)
            SQLCmd = SQLCmd & " And NrAgencia = " & Val(MskNrAgencia.Text)

            SQLCmd = SQLCmd & " And DgAgencia = """ & supDuplicaAspas(locdgAgenciaLido) & """"

            If Not supExecutaSQL(SQLCmd, 0, glbDatabaseEmpresaODBC) Then
                supRollback()
                GoTo Fim
            End If
            supLogAtualizacao(sbbButtonBar.Menu, ("EXC EnderecoAgencia-NrBanco:" & mskNrBanco.Text & "-Agencia:" & MskNrAgencia.Text & " Digito: " & locdgAgenciaLido))
        End If

        '* DELETE (fltfiltroresultado para Forçar nova consulta
        DeletaFiltroResultadoCod(0, 0, 22) ' Municipio
        DeletaFiltroResultadoCod(0, 0, 23) ' Logradouro
        DeletaFiltroResultadoCod(0, 0, 24) ' bairro

        supCommitTrans()
' Reached after success and after every rollback. A save without a branch clears the whole form,
' and a save with a branch keeps the bank and proposes the next branch number.
Fim:
        If MskNrAgencia.Text = "" Then
            supLimpaForm(Form)
        Else
            LimpaAgencia()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' A supVerificaErro result of 1 resumes at the statement that raised the error. A result of 2
' clears the form and restores the pointer, and any other value just ends the handler.
L1:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Prints one three-line block per branch that has an address row, ordered by bank and branch,
    ''' since both joins are inner joins. The bank number and name appear only on the first branch
    ''' of each bank.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim wDsEnderecoEmp As String = ""
        Dim snpBancos As DAORecordset
        Dim wNrBanco As Short

        Try
            'Montar a SQL para a versão ODBC
            If Not supCreateRecordset("SELECT 
                    Banco.NrBanco
                    ,Banco.NmBanco
                    ,Agencia.NrAgencia
                    ,Agencia.NmAgencia
                    ,Agencia.DgAgencia
                    ,EnderecoAgencia.CdPais
                    ,EnderecoAgencia.CdUF
                    ,EnderecoAgencia.CdMunicipio
                    ,EnderecoAgencia.DsEndereco
                    ,EnderecoAgencia.CdBairro
                    ,EnderecoAgencia.CdCEP
                    ,EnderecoAgencia.DsComplemento
                FROM Banco 
                INNER JOIN Agencia 
                    ON Banco.NrBanco = Agencia.NrBanco 
                INNER JOIN EnderecoAgencia 
                    ON Banco.NrBanco = EnderecoAgencia.NrBanco 
                    AND Agencia.NrAgencia = EnderecoAgencia.NrAgencia 
                ORDER BY Agencia.NrBanco, Agencia.NrAgencia",
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.OPEN_SNAPSHOT,
                        glbPlataforma,
                        snpBancos) Then
                supLimpaForm(Form)
                Exit Sub
            End If

            ' An empty result still passes through Finally, which closes the recordset and sets
            ' focus.
            If snpBancos.EOF Then
                supSMsgBox("Tabela Banco ou Agência vazia.", vbExclamation)
                Exit Sub
            End If

            '* Inicializa relatório.

            If Not supInicializaRelatorio(21, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Exit Sub
            End If

            ImprimeCabecalho()

            Do While Not snpBancos.EOF
                If glbRelatorioCancelado Then Exit Do

                ' glbSaltouPagina is tested before the first detail line and after the first two,
                ' so a page break inside a block prints the header again before continuing.
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                ' wNrBanco starts at 0, so the first row prints its bank whenever the bank number
                ' is nonzero, and later rows of the same bank blank columns 1 to 3. The "@@@" mask
                ' pads the number to three characters.
                If snpBancos("NrBanco").Value <> wNrBanco Then
                    wNrBanco = snpBancos("NrBanco").Value
                    '* Preenche Colunas
                    glbColunas.Item(1).dsTexto = Format6(snpBancos("NrBanco").Value, "@@@", 0, 0)
                    glbColunas.Item(2).dsTexto = " "
                    glbColunas.Item(3).dsTexto = snpBancos("NmBanco").Value
                Else
                    glbColunas.Item(1).dsTexto = " "
                    glbColunas.Item(2).dsTexto = " "
                    glbColunas.Item(3).dsTexto = " "
                End If

                glbColunas.Item(4).dsTexto = " "
                glbColunas.Item(5).dsTexto = Format6(snpBancos("NrAgencia").Value, "@@@@", 0, 0) & "-" & snpBancos("DgAgencia").Value
                glbColunas.Item(6).dsTexto = " "
                glbColunas.Item(7).dsTexto = snpBancos("NmAgencia").Value
                glbColunas.Item(8).dsTexto = " "
                glbColunas.Item(9).dsTexto = LeituraMunicipio(snpBancos("cdPais").Value, snpBancos("cdUF").Value, snpBancos("cdMunicipio").Value)

                '* Imprimir Linha Detalhe.
                supMontaImprimeLinhaDetalhe()

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                '* Imprimir Linhas Restantes Detalhe.
                glbColunas.Item(4).dsTexto = " "
                glbColunas.Item(5).dsTexto = " "
                glbColunas.Item(6).dsTexto = " "
                glbColunas.Item(7).dsTexto = snpBancos("DsEndereco").Value
                glbColunas.Item(8).dsTexto = " "
                glbColunas.Item(9).dsTexto = snpBancos("DsComplemento").Value

                '* Imprimir Linha Detalhe.
                supMontaImprimeLinhaDetalhe()

                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                glbColunas.Item(4).dsTexto = " "
                glbColunas.Item(5).dsTexto = " "
                glbColunas.Item(6).dsTexto = " "
                glbColunas.Item(7).dsTexto = ProcuraBairro(snpBancos("cdPais").Value, snpBancos("cdUF").Value, snpBancos("cdMunicipio").Value, snpBancos("cdBairro").Value)
                glbColunas.Item(8).dsTexto = " "
                ' The CEP is printed with a dash after the fifth character, so 12345678 becomes
                ' "12345-678". Trim removes any padding from Str6, and values of five characters
                ' or fewer print unchanged.
                wDsEnderecoEmp = Trim(Str6(snpBancos("cdCep").Value))

                If Len6(wDsEnderecoEmp) > 5 Then
                    wDsEnderecoEmp = Left(wDsEnderecoEmp, 5) & "-" & Mid(wDsEnderecoEmp, 6)
                End If
                glbColunas.Item(9).dsTexto = wDsEnderecoEmp

                '* Imprimir Linha Detalhe.
                supMontaImprimeLinhaDetalhe()

                '* Imprimir Linha Simples (----).
                supImprimeLinha("", "")

                snpBancos.MoveNext()
            Loop

            supFinalizaRelatorio(Nothing)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' snpBancos is Nothing when the query failed, hence the check. Focus then goes to the
            ' first empty key field, or to the digit when both keys are set.
            If Not snpBancos Is Nothing Then
                snpBancos.Close()
            End If

            If mskNrBanco.Text = "" Then
                supVoltaCampo(mskNrBanco)
            Else
                If MskNrAgencia.Text = "" Then
                    supVoltaCampo(MskNrAgencia)
                Else
                    supVoltaCampo(txtDgAgencia)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears through Limpa_Form, which keeps the bank while a branch is locked. sequencia then
    ''' proposes the lowest free bank number if the bank field is editable, and focus goes to the
    ''' first field the user can fill.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()
            sequencia()

            If MskNrAgencia.Text = "" Then
                If mskNrBanco.Enabled Then
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    supVoltaCampo(mskNrBanco)
                Else
                    supVoltaCampo(txtNmBanco)
                End If
            Else
                supVoltaCampo(MskNrAgencia)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest-numbered branch of the current bank. The rest follows
    ''' cmdAgenciaAnterior_Click, including locking the bank navigation and enabling save and delete
    ''' by permission.
    ''' </summary>
    Public Sub cmdPrimeiraAgencia_Click()
        Try
            Dim wSql As String
            Dim snp As DAORecordset

            cmdPrimeiraAgencia.Enabled = False

            wSql = String.Format("SELECT TOP 1 * FROM Agencia WHERE NrBanco = {0} ORDER BY NrBanco, NrAgencia",
                                 Val(mskNrBanco.Text))

            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    cmdPrimeiraAgencia.Enabled = True

                    If MskNrAgencia.Enabled Then
                        supVoltaCampo(MskNrAgencia)
                    Else
                        supVoltaCampo(txtDgAgencia)
                    End If

                    Exit Sub
                Else
                    MskNrAgencia.Text = CInt(snp("NrAgencia").Value)
                    txtDgAgencia.Text = snp("DgAgencia").Value
                End If

            Finally
                snp.Close()
            End Try

            LeituraAgencia()

            MskNrAgencia.Enabled = False
            cmdPrimeirobanco.Enabled = False
            cmdBancoAnterior.Enabled = False
            cmdProximoBanco.Enabled = False
            cmdUltimoBanco.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            supVoltaCampo(txtDgAgencia)
            cmdPrimeiraAgencia.Enabled = True

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest bank number. With an empty Banco table, focus returns to a bank field and
    ''' nothing changes. glfInIncluirBanco is reset to 0 after LeituraBanco has run.
    ''' </summary>
    Public Sub cmdPrimeiroBanco_Click()
        Try
            Dim snp As DAORecordset

            cmdPrimeirobanco.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Banco ORDER BY NrBanco", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    If mskNrBanco.Enabled Then
                        supVoltaCampo(mskNrBanco)
                    Else
                        supVoltaCampo(txtNmBanco)
                    End If

                    cmdPrimeirobanco.Enabled = True

                    Exit Sub
                Else
                    mskNrBanco.Text = snp("NrBanco").Value
                End If

            Finally
                snp.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskNrBanco.Enabled = False
            LeituraBanco()
            cmdPrimeirobanco.Enabled = True
            glfInIncluirBanco = 0

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next higher branch of the current bank, for example branch 7 after branch 3 when
    ''' branches 3, 7 and 12 exist. On the last branch nothing changes.
    ''' </summary>
    Public Sub cmdProximaAgencia_Click()
        Try
            Dim wSql As String
            Dim snp As DAORecordset

            cmdProximaAgencia.Enabled = False

            wSql = String.Format("SELECT TOP 1 * FROM Agencia WHERE NrBanco = {0} AND NrAgencia > {1} ORDER BY NrBanco, NrAgencia",
                                 Val(mskNrBanco.Text),
                                 Val(MskNrAgencia.Text))

            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    cmdProximaAgencia.Enabled = True

                    If MskNrAgencia.Enabled Then
                        supVoltaCampo(MskNrAgencia)
                    Else
                        supVoltaCampo(txtDgAgencia)
                    End If

                    Exit Sub
                Else
                    MskNrAgencia.Text = CInt(snp("NrAgencia").Value)
                    txtDgAgencia.Text = snp("DgAgencia").Value
                End If

            Finally
                snp.Close()
            End Try

            LeituraAgencia()

            MskNrAgencia.Enabled = False
            cmdPrimeirobanco.Enabled = False
            cmdBancoAnterior.Enabled = False
            cmdProximoBanco.Enabled = False
            cmdUltimoBanco.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            supVoltaCampo(txtDgAgencia)
            cmdProximaAgencia.Enabled = True

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next higher bank number. On the last bank only focus moves, and the other bank
    ''' handlers behave the same way.
    ''' </summary>
    Public Sub cmdProximoBanco_Click()
        Try
            Dim wSql As String
            Dim snp As DAORecordset

            cmdProximoBanco.Enabled = False

            wSql = String.Format("SELECT TOP 1 * FROM Banco WHERE NrBanco > {0} ORDER BY NrBanco", Val(mskNrBanco.Text))

            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    cmdProximoBanco.Enabled = True

                    If mskNrBanco.Enabled Then
                        supVoltaCampo(mskNrBanco)
                    Else
                        supVoltaCampo(txtNmBanco)
                    End If

                    Exit Sub
                Else
                    mskNrBanco.Text = snp("NrBanco").Value
                End If

            Finally
                snp.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskNrBanco.Enabled = False
            LeituraBanco()
            cmdProximoBanco.Enabled = True
            glfInIncluirBanco = 0

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest-numbered branch of the current bank through the descending order and TOP
    ''' 1.
    ''' </summary>
    Public Sub cmdUltimaAgencia_Click()
        Try
            Dim wSql As String
            Dim snp As DAORecordset

            cmdUltimaAgencia.Enabled = False

            wSql = String.Format("SELECT TOP 1 * FROM Agencia WHERE NrBanco = {0} ORDER BY NrBanco, NrAgencia DESC",
                                 Val(mskNrBanco.Text))

            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    cmdUltimaAgencia.Enabled = True

                    If MskNrAgencia.Enabled Then
                        supVoltaCampo(MskNrAgencia)
                    Else
                        supVoltaCampo(txtDgAgencia)
                    End If

                    Exit Sub
                Else
                    MskNrAgencia.Text = CInt(snp("NrAgencia").Value)
                    txtDgAgencia.Text = snp("DgAgencia").Value
                End If

            Finally
                snp.Close()
            End Try

            LeituraAgencia()

            MskNrAgencia.Enabled = False
            cmdPrimeirobanco.Enabled = False
            cmdBancoAnterior.Enabled = False
            cmdProximoBanco.Enabled = False
            cmdUltimoBanco.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            supVoltaCampo(txtDgAgencia)
            cmdUltimaAgencia.Enabled = True

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest bank number. The button is enabled again on both paths except when the
    ''' query itself fails.
    ''' </summary>
    Public Sub cmdUltimoBanco_Click()
        Try
            Dim snp As DAORecordset

            cmdUltimoBanco.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM Banco ORDER BY NrBanco DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Exit Sub
            End If

            Try
                If snp.EOF Then
                    If mskNrBanco.Enabled Then
                        supVoltaCampo(mskNrBanco)
                    Else
                        supVoltaCampo(txtNmBanco)
                    End If

                    cmdUltimoBanco.Enabled = True

                    Exit Sub
                Else
                    mskNrBanco.Text = snp("NrBanco").Value
                End If

            Finally
                snp.Close()
            End Try

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskNrBanco.Enabled = False
            LeituraBanco()
            cmdUltimoBanco.Enabled = True
            glfInIncluirBanco = 0

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick one of several segments of the current logradouro. glbItemSelect comes
    ''' back holding the segment number, and that exact PosicaoLogradouro row fills bairro, CEP and
    ''' address and locks them. A cancelled choice sets the segment to 0, which the callers treat as
    ''' no selection. The recordset opened here replaces the caller's snpPosicaoLograd, and the
    ''' caller closes it.
    ''' </summary>
    Private Sub ConsultaPosicao()
        ConsultaPosicaoLogradouro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(Val(mskCdLogradouro.Text)))


        If glbItemSelect <> "" Then
            glfNrSegmento = CShort(glbItemSelect)

            If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
                FROM PosicaoLogradouro 
                WHERE CdPais = {0} 
                    AND cdUf = {1} 
                    AND cdMunicipio = {2} 
                    AND CdLogradouro = {3} 
                    AND NrSegmento = {4}",
                                                    glfCdPaisLogradouro,
                                                    glfCdUFLogradouro,
                                                    Val(mskcdMunicipio.Text),
                                                    Val(mskCdLogradouro.Text),
                                                    glfNrSegmento), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPosicaoLograd) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            MskCdBairro.Text = snpPosicaoLograd("cdBairro").Value
            MskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(snpPosicaoLograd("cdBairro").Value))


            txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLograd("cdTipoLogradouro").Value)) & " " & RTrim(glfNmLogradouro)
            mskCdCep.Text = snpPosicaoLograd("cdCep").Value
            glfNrSegmento = snpPosicaoLograd("nrSegmento").Value
            txtDsEndereco.Enabled = False
            MskCdBairro.Enabled = False
            mskCdCep.Enabled = False
        Else
            glfNrSegmento = 0
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters. Limpa_Form sets the enabled states, the Empresa/Filial query
    ''' supplies the default country and UF for address lookups, sequencia needs the bank field
    ''' enabled to propose a number, and the reference bank combo is filled last.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Dim snp As DAORecordset

            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Limpa_Form()


            '* Verifica local de trabalho
            If Not supCreateRecordset("SELECT 
                    Empresa.*
                    ,CdMunicipio
                    ,cdPais
                    ,cdUF 
                FROM Empresa 
                INNER JOIN Filial 
                    ON Empresa.CdFilial = Filial.CdFilial",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            Try
                If Not snp.EOF Then
                    glfCdPaisLogradouro = snp("cdPais").Value
                    glfCdUFLogradouro = snp("cdUF").Value
                Else
                    glfCdPaisLogradouro = 0
                    glfCdUFLogradouro = 0
                End If
            Finally
                snp.Close()
            End Try

            sequencia()

            CarregaBancosDeReferencia()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboInBanco from BANCO_LISTA ordered by CodigoCompensacao. Each item shows the code
    ''' with the "000" mask, so 1 appears as "001 - name", and carries the row Id in ItemData. Grava
    ''' stores that Id in Banco.BancoId, and LeituraBanco uses it to select the item again.
    ''' </summary>
    Private Sub CarregaBancosDeReferencia()
        Dim Sql As String

        Sql = "SELECT 
                Id
                ,CodigoCompensacao
                ,Banco 
            FROM BANCO_LISTA
            ORDER BY CodigoCompensacao"

        funConsultaSQLEx(Sql, 128, glbDatabaseEmpresaODBC, snpWork)

        Try
            Do While Not snpWork.EOF
                cboInBanco.AddItem(Format6(snpWork("CodigoCompensacao").Value, "000", 0, 0) & " - " & snpWork("Banco").Value, True)
                cboInBanco.ItemData(cboInBanco.ListCount - 1) = snpWork("Id").Value

                snpWork.MoveNext()
            Loop
        Finally
            snpWork.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Prints a four-line header and a blank line. The captions line up with the nine report
    ''' columns filled in sbbButtonBar_Imprime: bank, branch and city; address and complement;
    ''' bairro and CEP.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim wT As String

        wT = "------- Dados do Banco ---------- ---------------------- Dados da Agencia ----------------------"
        supImprimeLinha(wT, "")
        wT = "Nro Nome                           Nro    Nome                           Cidade                 "
        supImprimeLinha(wT, "")
        wT = "                                          Endereço                       Complemento            "
        supImprimeLinha(wT, "")
        wT = "                                          Bairro                         Cep                    "
        supImprimeLinha(wT, "")
        wT = ""
        supImprimeLinha(wT, "")
    End Sub

    ''' <summary>
    ''' Loads the branch named by bank, number and, when typed, digit, and then its address. A
    ''' missing branch clears the branch fields, marks the branch for insertion and disables delete.
    ''' A found branch locks the bank keys and fills every field. An address with a nonzero
    ''' logradouro code locks address, bairro and CEP because those values came from the logradouro.
    ''' </summary>
    Private Sub LeituraAgencia()
        glfInIncluirAgencia = 0
        locLeuAgencia = False

        Dim SQL As String

        ' Without a digit, the first row of any digit for that number is taken, and its digit is
        ' copied into the field further down.
        If Trim(txtDgAgencia.Text) <> "" Then
            SQL = "SELECT TOP 1 * FROM  Agencia WHERE NrBanco = " & Val(mskNrBanco.Text)
            SQL = SQL & " And NrAgencia = " & Val(MskNrAgencia.Text)
            SQL = SQL & " And DgAgencia = """ & supDuplicaAspas(txtDgAgencia.Text) & """"
        Else
            SQL = "SELECT TOP 1 * FROM  Agencia WHERE NrBanco = " & Val(mskNrBanco.Text)
            SQL = SQL & " And NrAgencia = " & Val(MskNrAgencia.Text)
        End If

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpAgencia) Then
            Exit Sub
        End If

        Try
            If snpAgencia.EOF Then
                txtNmAgencia.Clear()
                txtDsEndereco.Clear()
                txtDsComplemento.Clear()
                lblNmPais.Caption = ""
                mskCdLogradouro.Clear()
                mskcdMunicipio.Clear()
                mskcdMunicipio.Description = ""
                MskCdBairro.Clear()
                mskcdMunicipio.Description = ""
                mskCdCep.Clear()
                mskNrEndereco.Clear()

                'Agencia não cadastrada
                glfInIncluirAgencia = -1
                sbbButtonBar.Buttons("Exclui").Enabled = False
                locLeuAgencia = True
                locdgAgenciaLido = txtDgAgencia.Text

                Exit Sub
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                supVoltaCampo(txtNmAgencia)

            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            MskNrAgencia.Enabled = False
            cmdPrimeirobanco.Enabled = False
            cmdBancoAnterior.Enabled = False
            cmdProximoBanco.Enabled = False
            cmdUltimoBanco.Enabled = False

            If Trim(txtDgAgencia.Text) <> "" Then
                SQL = "SELECT TOP 1 * FROM EnderecoAgencia  WHERE NrBanco = " & Val(mskNrBanco.Text)
                SQL = SQL & " And NrAgencia = " & Val(MskNrAgencia.Text)
                SQL = SQL & " And DgAgencia = """ & supDuplicaAspas(txtDgAgencia.Text) & """"
            Else
                SQL = "SELECT TOP 1 * FROM EnderecoAgencia  WHERE NrBanco = " & Val(mskNrBanco.Text)
                SQL = SQL & " And NrAgencia = " & Val(MskNrAgencia.Text)
            End If


            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpEnderecoAgencia) Then
                Exit Sub
            End If

            If snpEnderecoAgencia.EOF Then
                Exit Sub
            End If


            '* Leitura de Cada campo do Banco e Endereco
            'Mostrar os dados da Agencia...
            MskNrAgencia.Text = snpAgencia("NrAgencia").Value
            If IsNullOrSpace(snpAgencia("DgAgencia").Value) Then
                txtDgAgencia.Clear()
            Else
                txtDgAgencia.Text = snpAgencia("DgAgencia").Value        '* Dígito da Agencia
            End If

            If IsNullOrSpace(snpAgencia("NmAgencia").Value) Then
                txtNmAgencia.Clear()
            Else
                txtNmAgencia.Text = snpAgencia("NmAgencia").Value        '* Nome da Agencia
            End If

            'Mostrar os dados do Endereço da Agencia...
            If Not snpEnderecoAgencia.EOF Then
                ' Null or zero codes become 0 or empty text, so the country, UF and municipality
                ' lookups are never called with missing keys.
                If IsNullOrZero(snpEnderecoAgencia("cdPais").Value) Then
                    glfCdPaisLogradouro = 0
                    lblNmPais.Caption = ""
                Else
                    glfCdPaisLogradouro = snpEnderecoAgencia("cdPais").Value
                    lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                End If

                If IsNullOrZero(snpEnderecoAgencia("cdUF").Value) Then
                    glfCdUFLogradouro = 0
                Else
                    glfCdUFLogradouro = snpEnderecoAgencia("cdUF").Value
                    glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
                    glbSQL = supRetiraRetorno()
                    glbSQL = supRetiraRetorno()

                    lblNmPais.Caption += "  -  " & glbSQL
                End If

                If IsNullOrZero(snpEnderecoAgencia("cdMunicipio").Value) Then
                    mskcdMunicipio.Text = "0"
                    mskcdMunicipio.Description = ""
                Else
                    mskcdMunicipio.Text = snpEnderecoAgencia("cdMunicipio").Value
                    mskcdMunicipio.Description = LeituraMunicipio(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)))
                End If

                glfNrSegmento = snpEnderecoAgencia("nrSegmento").Value
                If Not IsNullOrEmpty(snpEnderecoAgencia("cdLogradouro").Value) Then
                    mskCdLogradouro.Text = snpEnderecoAgencia("cdLogradouro").Value
                End If

                If IsNullOrSpace(snpEnderecoAgencia("DsEndereco").Value) Then
                    txtDsEndereco.Clear()
                Else
                    txtDsEndereco.Text = snpEnderecoAgencia("DsEndereco").Value
                End If

                If IsNullOrSpace(snpEnderecoAgencia("DsComplemento").Value) Then
                    txtDsComplemento.Clear()
                Else
                    txtDsComplemento.Text = snpEnderecoAgencia("DsComplemento").Value
                End If

                If IsNullOrZero(snpEnderecoAgencia("NrEndereco").Value) Then
                    mskNrEndereco.Text = "0"
                Else
                    mskNrEndereco.Text = snpEnderecoAgencia("NrEndereco").Value
                End If

                If IsNullOrZero(snpEnderecoAgencia("cdBairro").Value) Then
                    MskCdBairro.Text = "0"
                    mskcdMunicipio.Description = ""
                Else
                    MskCdBairro.Text = snpEnderecoAgencia("cdBairro").Value
                    MskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(Val(MskCdBairro.Text)))
                End If

                ' The CEP is shown padded to eight digits, so 1310100 becomes 01310100.
                mskCdCep.Text = Format6(snpEnderecoAgencia("cdCep").Value, "00000000", 0, 0)

            Else
                txtDsEndereco.Clear()
                txtDsComplemento.Clear()
                lblNmPais.Caption = ""
                mskcdMunicipio.Clear()
                mskcdMunicipio.Description = ""
                MskCdBairro.Clear()
                mskcdMunicipio.Description = ""
                mskCdCep.Clear()

            End If

            If snpEnderecoAgencia("cdLogradouro").Value > 0 Then
                txtDsEndereco.Enabled = False
                MskCdBairro.Enabled = False
                mskCdCep.Enabled = False
            End If

            locLeuAgencia = True
            locdgAgenciaLido = txtDgAgencia.Text
        Finally
            snpAgencia.Close()

            If Not snpEnderecoAgencia Is Nothing Then
                snpEnderecoAgencia.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the bank for the typed number and fills the name, reference bank and check digit
    ''' settings. An unknown number only sets glfInIncluirBanco to -1 and leaves the typed fields
    ''' for a new bank. Focus goes to the reference combo while it has no selection, and otherwise
    ''' to the branch number.
    ''' </summary>
    Private Sub LeituraBanco()
        glfInIncluirBanco = 0

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskNrBanco.Enabled = False

        Dim SQL As String
        Dim snp As DAORecordset

        SQL = "SELECT TOP 1 * FROM Banco WHERE NrBanco = " & Val(mskNrBanco.Text)

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Exit Sub
        End If

        Try
            If snp.EOF Then
                'Banco não cadastrado
                glfInIncluirBanco = -1
                Exit Sub
            Else
                txtNmBanco.Text = snp("NmBanco").Value

                cboInBanco.ListIndex = -1
                If Not IsNull(snp("BancoId").Value) Then
                    DefinirComboBoxIndexPorItemData(cboInBanco, snp("BancoId").Value)
                End If

                ' Weights are shown only when positive. The module options and flags are enabled
                ' only when weights are present; otherwise they are cleared and disabled, the same
                ' rule txtdsPesosCalculoDigito_Leave applies.
                If Not IsNull(snp("nrPesosCalculoDigito").Value) Then
                    If snp("nrPesosCalculoDigito").Value > 0 Then
                        txtdsPesosCalculoDigito.Text = snp("nrPesosCalculoDigito").Value
                    End If
                End If

                If Trim(Me.txtdsPesosCalculoDigito.Text) <> "" Then
                    ' The module is stored as 11 or 10 and mapped back to the two options; any
                    ' other stored value leaves both options unset.
                    OptModulo11.Value = (snp("InModuloCalculoDigito").Value = 11)
                    OptModulo10.Value = (snp("InModuloCalculoDigito").Value = 10)
                    chkModuloResto.Checked = snp("inDvResto").Value
                    OptModulo11.Enabled = True
                    OptModulo10.Enabled = True
                    chkModuloResto.Enabled = True
                    chkResto.Enabled = True
                Else
                    OptModulo11.Enabled = False

                    OptModulo10.Enabled = False

                    chkModuloResto.Enabled = False

                    chkResto.Enabled = False

                    OptModulo11.Value = False
                    OptModulo10.Value = False
                    chkModuloResto.Checked = False
                    chkResto.Checked = False
                End If

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            End If
        Finally
            snp.Close()
        End Try

        If cboInBanco.ListIndex = -1 Then
            supVoltaCampo(cboInBanco)
        Else
            supVoltaCampo(MskNrAgencia)
        End If
    End Sub

    ''' <summary>
    ''' When the branch number is editable, meaning no branch is loaded, the bank part is cleared
    ''' and unlocked too. When a branch is loaded, only the branch part is cleared and the bank
    ''' stays. In both cases the branch, address and navigation controls are reset and unlocked, and
    ''' the read-digit marker becomes "-1".
    ''' </summary>
    Private Sub Limpa_Form()
        Try

            If MskNrAgencia.Enabled Then
                'Desbloquear Agencia
                mskNrBanco.Clear()
                txtNmBanco.Clear()
                cboInBanco.ListIndex = -1
                txtdsPesosCalculoDigito.Clear()
                OptModulo11.Enabled = False
                OptModulo10.Enabled = False
                chkModuloResto.Enabled = False
                chkResto.Enabled = False
                OptModulo11.Value = False
                OptModulo10.Value = False
                chkModuloResto.Checked = False
                chkResto.Checked = False
                mskNrBanco.Enabled = True
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False

            Else
                'Bloquear Agencia
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If

            'Limpa todos os campos
            glfLogradouroAnt = 0
            MskNrAgencia.Clear()
            txtDgAgencia.Clear()
            txtNmAgencia.Clear()
            lblNmPais.Caption = ""
            mskCdLogradouro.Clear()
            txtDsEndereco.Clear()
            txtDsComplemento.Clear()
            mskNrEndereco.Clear()
            mskCdCep.Clear()
            MskCdBairro.Clear()
            mskcdMunicipio.Description = ""
            mskcdMunicipio.Clear()
            mskcdMunicipio.Description = ""
            MskNrAgencia.Enabled = True
            cmdPrimeirobanco.Enabled = True
            cmdBancoAnterior.Enabled = True
            cmdProximoBanco.Enabled = True
            cmdUltimoBanco.Enabled = True
            txtDsEndereco.Enabled = True
            mskcdMunicipio.Enabled = True
            MskCdBairro.Enabled = True
            mskCdCep.Enabled = True
            locLeuAgencia = False
            locdgAgenciaLido = "-1"

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the branch part and proposes the next branch number as MAX(NrAgencia)+1 for the
    ''' bank. A highest branch of 12 gives 13, and a bank without branches gives 1.
    ''' </summary>
    Private Sub LimpaAgencia()
        'Limpa todos os campos
        Dim snp As DAORecordset

        MskNrAgencia.Clear()
        txtDgAgencia.Clear()
        txtNmAgencia.Clear()
        lblNmPais.Caption = ""
        mskCdLogradouro.Clear()
        txtDsEndereco.Clear()
        txtDsComplemento.Clear()
        mskNrEndereco.Clear()
        MskCdBairro.Clear()
        mskcdMunicipio.Description = ""
        mskCdCep.Clear()
        mskcdMunicipio.Clear()
        mskcdMunicipio.Description = ""
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        MskNrAgencia.Enabled = True
        cmdPrimeirobanco.Enabled = True
        cmdBancoAnterior.Enabled = True
        cmdProximoBanco.Enabled = True
        cmdUltimoBanco.Enabled = True

        '* Ultima agencia cadastrada.
        If Not supCreateRecordset("SELECT MAX(NrAgencia) as UltimaAgencia FROM Agencia where nrBanco = " & Val(mskNrBanco.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Exit Sub
        End If

        Try
            If Not IsNull(snp("UltimaAgencia").Value) Then
                MskNrAgencia.Text = snp("UltimaAgencia").Value + 1
            Else
                MskNrAgencia.Text = 1
            End If
        Finally
            snp.Close()
        End Try
        supVoltaCampo(MskNrAgencia)
    End Sub

    ''' <summary>
    ''' An empty bairro clears the municipality description and stops. Otherwise the code must
    ''' resolve to a name under the current country, UF and municipality.
    ''' </summary>
    Public Sub MskCdBairro_Leave()
        Try

            If Not supValidaCampo(MskCdBairro) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(MskCdBairro) Then
                mskcdMunicipio.Description = ""
                Exit Sub
            End If

            MskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(Val(MskCdBairro.Text)))
            If MskCdBairro.Description = "" Then

                supSMsgBox("Bairro não cadastrado.", vbExclamation)

                supVoltaCampo(MskCdBairro)

            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the field and then requires a CEP that is not blank.
    ''' </summary>
    Public Sub mskcdCep_Leave()

        Try

            If Not supValidaCampo(mskCdCep) Then
                Exit Sub
            End If

            If Trim(mskCdCep.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdCep)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the lookup button's logic. Leaving with 120 right after 120 was handled returns at
    ''' once. Leaving with 0 reopens address, bairro and CEP for typing if a logradouro had locked
    ''' them. The address name is kept in a local variable, so glfNmLogradouro is not updated here.
    ''' </summary>
    Public Sub mskCdLogradouro_Leave()

        Try

            If Not supValidaCampo(mskCdLogradouro) Then
                Exit Sub
            End If

            If mskCdLogradouro.Text = "" Then
                mskCdLogradouro.Text = "0"
            End If

            If Val(mskCdLogradouro.Text) <> 0 Then
                If Val(mskCdLogradouro.Text) = glfLogradouroAnt Then
                    'Nada
                    Exit Sub
                Else
                    glfLogradouroAnt = CShort(Val(mskCdLogradouro.Text))
                End If
            Else
                glfLogradouroAnt = 0
            End If

            If Val(mskCdLogradouro.Text) = 0 Then
                If Not txtDsEndereco.Enabled Then
                    txtDsEndereco.Enabled = True
                    MskCdBairro.Enabled = True
                    mskCdCep.Enabled = True
                    txtDsEndereco.Clear()
                    MskCdBairro.Clear()
                    mskcdMunicipio.Description = ""
                    mskCdCep.Clear()
                    supVoltaCampo(txtDsEndereco)
                End If
            Else
                Dim wNmLogradouro As String

                wNmLogradouro = ProcuraLogradouro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), mskCdLogradouro.Text)

                If wNmLogradouro = "" Then
                    supSMsgBox("Logradouro não Cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdLogradouro)
                Else
                    '* Filtragem
                    If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
                        FROM PosicaoLogradouro 
                        WHERE CdPais = {0} 
                            AND cdUf = {1} 
                            AND cdMunicipio = {2} 
                            AND CdLogradouro = {3}",
                                                            glfCdPaisLogradouro,
                                                            glfCdUFLogradouro,
                                                            Val(mskcdMunicipio.Text),
                                                            Val(mskCdLogradouro.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPosicaoLograd) Then
                        Exit Sub
                    End If

                    Try
                        If Not snpPosicaoLograd.EOF Then
                            If Not supCreateRecordset(String.Format("SELECT TOP 2 * 
                                FROM PosicaoLogradouro 
                                WHERE CdPais = {0} 
                                    AND cdUf = {1} 
                                    AND cdMunicipio = {2} 
                                    AND CdLogradouro = {3}",
                                                                    glfCdPaisLogradouro,
                                                                    glfCdUFLogradouro,
                                                                    Val(mskcdMunicipio.Text),
                                                                    Val(mskCdLogradouro.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpPosicaoLograd) Then
                                Exit Sub
                            End If

                            snpPosicaoLograd.MoveLast(0)

                            If snpPosicaoLograd.RecordCount = 2 AndAlso Not snpPosicaoLograd.EOF Then
                                ConsultaPosicao()
                            Else
                                If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
                                    FROM PosicaoLogradouro 
                                    WHERE CdPais = {0} 
                                        AND cdUf = {1} 
                                        AND cdMunicipio = {2} 
                                        AND CdLogradouro = {3}",
                                                                        glfCdPaisLogradouro,
                                                                        glfCdUFLogradouro,
                                                                        Val(mskcdMunicipio.Text),
                                                                        Val(mskCdLogradouro.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma,
                                                          snpPosicaoLograd) Then
                                    Exit Sub
                                End If

                                glfNrSegmento = snpPosicaoLograd("nrSegmento").Value
                            End If

                            If glfNrSegmento > 0 Then
                                MskCdBairro.Text = snpPosicaoLograd("cdBairro").Value
                                MskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(snpPosicaoLograd("cdBairro").Value))
                                mskCdCep.Text = snpPosicaoLograd("cdCep").Value
                                glfNrSegmento = snpPosicaoLograd("nrSegmento").Value
                                txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(snpPosicaoLograd("cdTipoLogradouro").Value)) & " " & RTrim(wNmLogradouro)
                                txtDsEndereco.Enabled = False
                                MskCdBairro.Enabled = False
                                mskCdCep.Enabled = False
                                supVoltaCampo(txtDsComplemento)
                            Else
                                supVoltaCampo(mskCdLogradouro)
                            End If
                        End If

                    Finally
                        snpPosicaoLograd.Close()
                    End Try
                End If
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Captures country, UF and municipality on entry for the comparison in MSkCdMunicipio_Leave.
    ''' </summary>
    Public Sub MSkCdMunicipio_Enter()

        Try

            glfCdPaisAnt = glfCdPaisLogradouro
            glfCdUFAnt = glfCdUFLogradouro
            glfCdMunicipioAnt = Val(mskcdMunicipio.Text)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Skips the lookup when country, UF and code match the values captured on Enter. Otherwise
    ''' ConsultaCidade resolves the typed code. An empty answer asks the user to pick a
    ''' municipality, and a result is split into code, name, UF and country the same way the lookup
    ''' button does it.
    ''' </summary>
    Public Sub MSkCdMunicipio_Leave()

        Try

            If Not supValidaCampo(mskcdMunicipio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdMunicipio) Then
                lblNmPais.Caption = ""
                mskcdMunicipio.Description = ""
                Exit Sub
            Else
                'Verifica se houve a digitação
                If glfCdPaisAnt = glfCdPaisLogradouro AndAlso glfCdUFAnt = glfCdUFLogradouro AndAlso _
                    glfCdMunicipioAnt = Val(mskcdMunicipio.Text) Then
                    Exit Sub
                End If

                glbItemSelect = ConsultaCidade(mskcdMunicipio.Text)

                If glbItemSelect = "" Then
                    supSMsgBox("Indique qual o Município que deseja.", vbExclamation)
                    supVoltaCampo(mskcdMunicipio)

                    Exit Sub
                End If

                mskcdMunicipio.Text = supRetiraRetorno()         '* Cód
                mskcdMunicipio.Description = supRetiraRetorno()                      '* Nome
                glfCdUFLogradouro = supRetiraRetorno()                        '* UF
                glfCdPaisLogradouro = supRetiraRetorno()
                lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()

                lblNmPais.Caption += "  -  " & glbSQL

            End If


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Focus moving to a navigation button ends the handler, so browsing is not interrupted by the
    ''' required-field message. Otherwise a zero or empty branch number is refused. A valid number
    ''' is not read here; reading happens when the digit field is left.
    ''' </summary>
    Public Sub mskNrAgencia_Leave()
        Try
            If Not supValidaCampo(MskNrAgencia) Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdProximaAgencia Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdAgenciaAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdPrimeiraAgencia Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimaAgencia Then
                Exit Sub
            End If


            If Form.ActiveControl6 Is cmdProximoBanco Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdBancoAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdPrimeirobanco Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoBanco Then
                Exit Sub
            End If

            If Val(Me.MskNrAgencia.Text) = 0 Then
                'Pode estar movimentando os botões primeira, proximo, ...
                If Form.ActiveControl6 Is cmdProximoBanco Then
                    Exit Sub
                End If
                If Form.ActiveControl6 Is cmdBancoAnterior Then
                    Exit Sub
                End If
                If Form.ActiveControl6 Is cmdPrimeirobanco Then
                    Exit Sub
                End If
                If Form.ActiveControl6 Is cmdUltimoBanco Then
                    Exit Sub
                End If
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)

                supVoltaCampo(Me.MskNrAgencia)

                Exit Sub
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same navigation-button exemption, checked before validation. A nonzero number is
    ''' then read with LeituraBanco, which either loads the bank or marks it as new.
    ''' </summary>
    Public Sub mskNrBanco_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoBanco Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdBancoAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdPrimeirobanco Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimoBanco Then
                Exit Sub
            End If

            If Not supValidaCampo(mskNrBanco) Then
                Exit Sub
            End If

            If Val(mskNrBanco.Text) = 0 Then

                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)

                supVoltaCampo(mskNrBanco)

                Exit Sub
            End If

            LeituraBanco()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty street number becomes "0", the same value LeituraAgencia shows for a null or zero
    ''' number.
    ''' </summary>
    Public Sub mskNrEndereco_Leave()
        Try


            If Not supValidaCampo(mskNrEndereco) Then
                Exit Sub
            End If

            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub OptModulo10_Leave()
        Try

            If Not supValidaCampo(OptModulo10) Then
                Exit Sub
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the four-character weight rule from Grava when module 11 is left, so weights of
    ''' "234" send focus back to the weights field.
    ''' </summary>
    Public Sub OptModulo11_Leave()
        Try

            If Not supValidaCampo(OptModulo11) Then
                Exit Sub
            End If

            'Se "nrPesosCalculoDigito" estiver preenchido é obrigatório incluir o tamanho mínimo de 4 caracteres
            If Len6(txtdsPesosCalculoDigito.Text) < 4 And OptModulo11.Value Then
                supSMsgBox("O campo Peso deve conter no mínimo 4 caracteres.", vbExclamation)
                supVoltaCampo(txtdsPesosCalculoDigito)

            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when any EntidadeExterna uses this bank and branch on its current account, and 0
    ''' otherwise. The digit parameter is not part of the filter.
    ''' </summary>
    Private Function ProcuraAgenciaEntidade(ByVal mskNrBanco As Object, ByVal MskNrAgencia As Object, ByVal DgAgencia As String) As Short

        Dim snp As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                NrBancoContaCorrente
                ,NrAgenciaContaCorrente 
            FROM EntidadeExterna 
            WHERE NrBancoContaCorrente = {0}
                AND NrAgenciaContaCorrente = {1}",
                                                Val(mskNrBanco),
                                                Val(MskNrAgencia)),
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.OPEN_SNAPSHOT,
            glbPlataforma,
            snp) Then
            Return 0
        End If

        Try
            Return snp.RecordCount > 0
        Finally
            snp.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns -1 when a Beneficiario row has this bank and branch, and 0 when none does or the
    ''' query fails.
    ''' </summary>
    Private Function ProcuraAgenciaBeneficiario(ByVal mskNrBanco As Object, ByVal MskNrAgencia As Object, ByVal DgAgencia As String) As Short
        Dim snp As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
            FROM Beneficiario 
            WHERE nrbanco = {0} 
                AND nragencia = {1}",
            Val(mskNrBanco),
            Val(MskNrAgencia)),
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.OPEN_SNAPSHOT,
            glbPlataforma,
            snp) Then

            Return 0
        End If

        Try
            Return Not snp.EOF
        Finally
            snp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 when a FichaFinanceiraHeader row uses this bank and branch in its nrBancoCC and
    ''' nrAgenciaCC columns.
    ''' </summary>
    Private Function ProcuraAgenciaFichaFinanceiraHeader(ByVal mskNrBanco As Object, ByVal MskNrAgencia As Object, ByVal DgAgencia As String) As Short
        Dim snp As DAORecordset
        Dim Sql As String

        Sql = String.Format("SELECT TOP 1 * 
            FROM FichaFinanceiraHeader 
            WHERE nrBancoCC = {0} 
                AND nrAgenciaCC = {1}",
            Val(mskNrBanco),
            Val(MskNrAgencia))

        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return 0
        End If

        Try
            Return Not snp.EOF
        Finally
            snp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 when any Beneficiario row uses the bank, whatever the branch.
    ''' </summary>
    Private Function ProcuraBancoBeneficiario(ByVal mskNrBanco As Object) As Short
        Dim snp As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
            FROM Beneficiario 
            WHERE nrbanco = {0}",
                                                Val(mskNrBanco)),
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.OPEN_SNAPSHOT,
                                  glbPlataforma,
                                  snp) Then
            Return 0
        End If

        Try
            Return Not snp.EOF
        Finally
            snp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 when any FichaFinanceiraHeader row uses the bank; the caller passes the number
    ''' already converted with CShort.
    ''' </summary>
    Private Function ProcuraBancoFichaFinanceiraHeader(mskNrBanco As Short) As Short
        Dim snp As DAORecordset
        Dim Sql As String

        Sql = String.Format("SELECT TOP 1 * 
            FROM FichaFinanceiraHeader 
            WHERE nrBancoCC = {0}",
            Val(mskNrBanco))

        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return 0
        End If

        Try
            Return Not snp.EOF
        Finally
            snp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Checks both the current account and the FGTS account columns of Funcionario. The second
    ''' result is ORed in, so a match in either returns -1. A failed first query returns 0 without
    ''' running the second.
    ''' </summary>
    Private Function ProcuraAgencia(ByVal mskNrBanco As Object, ByVal MskNrAgencia As Object, ByVal DgAgencia As String) As Short
        Dim snp As DAORecordset
        Dim wAchei As Boolean

        wAchei = False

        'Procura tanto na conta corrente quanto na conta FGTS

        If Not supCreateRecordset(String.Format("SELECT 
                NrBancoContaCorrente
                ,NrAgenciaContaCorrente 
            FROM Funcionario 
            WHERE NrBancoContaCorrente = {0} 
                AND NrAgenciaContaCorrente = {1}",
                                                Val(mskNrBanco),
                                                Val(MskNrAgencia)),
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return wAchei
        End If

        Try
            wAchei = snp.RecordCount > 0
        Finally
            snp.Close()
        End Try

        'Nova Consulta
        If Not supCreateRecordset(String.Format("SELECT 
                NrBancoContaFGTS
                ,NrAgenciacontaFGTS 
            FROM Funcionario 
            WHERE NrBancoContaFGTS = {0} 
                AND NrAgenciaContaFGTS = {1}",
                                                Val(mskNrBanco),
                                                Val(MskNrAgencia)),
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return wAchei
        End If

        Try
            wAchei = wAchei Or snp.RecordCount > 0
        Finally
            snp.Close()
        End Try

        Return wAchei
    End Function

    ''' <summary>
    ''' Returns -1 when any EntidadeExterna uses the bank on its current account.
    ''' </summary>
    Private Function procuraBancoEntidade(ByVal mskNrBanco As Object) As Short
        Dim snp As DAORecordset

        If Not supCreateRecordset("SELECT NrBancoContaCorrente FROM EntidadeExterna WHERE NrBancoContaCorrente = " & Val(mskNrBanco), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return 0
        End If

        Try
            Return snp.RecordCount > 0
        Finally
            snp.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same two-column check as ProcuraAgencia, matching on the bank number only.
    ''' </summary>
    Private Function procuraBanco(ByVal mskNrBanco As Object) As Short
        Dim snp As DAORecordset
        Dim wAchei As Boolean = False


        If Not supCreateRecordset("SELECT NrBancoContaCorrente from Funcionario where NrBancoContaCorrente = " & Val(mskNrBanco), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return wAchei
        End If

        Try
            wAchei = snp.RecordCount > 0
        Finally
            snp.Close()
        End Try

        '* Nova consulta
        If Not supCreateRecordset("SELECT NrBancoContaFGTS from Funcionario where NrBancoContaFGTS = " & Val(mskNrBanco), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snp) Then
            Return wAchei
        End If

        Try
            wAchei = wAchei Or snp.RecordCount > 0
        Finally
            snp.Close()
        End Try


        Return wAchei
    End Function

    ''' <summary>
    ''' Proposes the lowest free bank number while the bank field is editable. The first SELECT
    ''' yields 1 when 1 is unused and the table has rows; the second yields one above the smallest
    ''' number without a successor. Banks 1, 2, 3 and 5 give 4, and an empty table gives NULL, shown
    ''' as 1. Errors while reading the value are swallowed, and the field keeps its text.
    ''' </summary>
    Private Sub sequencia()
        Dim snp As DAORecordset

        If mskNrBanco.Enabled Then
            If supCreateRecordset("SELECT 1 AS UltimoBanco
                FROM Banco
                WHERE NOT EXISTS (
                		SELECT 1
                		FROM Banco
                		WHERE NrBanco = 1)
                UNION
                SELECT MIN(NrBanco) + 1 AS UltimoBanco
                FROM Banco H1
                WHERE NOT EXISTS (
                		SELECT 1
                		FROM Banco H2
                		WHERE (H1.NrBanco + 1) = H2.NrBanco)",
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.OPEN_SNAPSHOT,
                                  glbPlataforma,
                                  snp) Then
                Try
                    If Not IsNull(snp("UltimoBanco").Value) Then
                        mskNrBanco.Text = snp("UltimoBanco").Value
                    Else
                        mskNrBanco.Text = 1
                    End If
                Catch excecao As Exception
                Finally
                    snp.Close()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Variant of LeituraAgencia without the digit filter and without button or focus changes. It
    ''' reports query failures by setting glbErro to -1, and it shows the CEP with the "00000-000"
    ''' mask instead of eight plain digits.
    ''' </summary>
    Private Sub TestaAgenciaLida()
        glfInIncluirAgencia = 0
        glbErro = 0
        glbSQL = "SELECT TOP 1 * FROM  Agencia WHERE NrBanco = " & Val(mskNrBanco.Text) & _
            " And NrAgencia = " & Val(MskNrAgencia.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpAgencia) Then
            glbErro = -1
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If


        If snpAgencia.EOF Then
            snpAgencia.Close()
            glfInIncluirAgencia = -1
        Else
            glbSQL = "SELECT TOP 1 * FROM EnderecoAgencia  WHERE NrBanco = " & Val(mskNrBanco.Text) & _
                " And NrAgencia = " & Val(MskNrAgencia.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma, snpEnderecoAgencia) Then
                glbErro = -1
                snpAgencia.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            If snpEnderecoAgencia.EOF Then
                snpEnderecoAgencia.Close()
                Exit Sub
            Else
                '* Leitura de Cada campo do Banco e Endereco
                'Mostrar os dados da Agencia...
                MskNrAgencia.Text = snpAgencia("NrAgencia").Value
                If IsNullOrSpace(snpAgencia("DgAgencia").Value) Then
                    txtDgAgencia.Clear()
                Else
                    txtDgAgencia.Text = snpAgencia("DgAgencia").Value        '* Dígito da Agencia
                End If

                If IsNullOrSpace(snpAgencia("NmAgencia").Value) Then
                    txtNmAgencia.Clear()
                Else
                    txtNmAgencia.Text = snpAgencia("NmAgencia").Value        '* Nome da Agencia
                End If

                'Mostrar os dados do Endereço da Agencia...
                If Not snpEnderecoAgencia.EOF Then

                    If IsNullOrZero(snpEnderecoAgencia("cdPais").Value) Then
                        glfCdPaisLogradouro = 0
                        lblNmPais.Caption = ""
                    Else
                        glfCdPaisLogradouro = snpEnderecoAgencia("cdPais").Value
                        lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                    End If

                    If IsNullOrZero(snpEnderecoAgencia("cdUF").Value) Then
                        glfCdUFLogradouro = 0
                    Else
                        glfCdUFLogradouro = snpEnderecoAgencia("cdUF").Value
                        glbItemSelect = ProcuraUF(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro))
                        glbSQL = supRetiraRetorno()
                        glbSQL = supRetiraRetorno()

                        lblNmPais.Caption += "  -  " & glbSQL
                    End If

                    If IsNullOrZero(snpEnderecoAgencia("cdMunicipio").Value) Then
                        mskcdMunicipio.Text = "0"
                        mskcdMunicipio.Description = ""
                    Else
                        mskcdMunicipio.Text = snpEnderecoAgencia("cdMunicipio").Value
                        mskcdMunicipio.Description = LeituraMunicipio(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)))

                    End If

                    glfNrSegmento = snpEnderecoAgencia("nrSegmento").Value
                    If Not IsNullOrEmpty(snpEnderecoAgencia("cdLogradouro").Value) Then
                        mskCdLogradouro.Text = snpEnderecoAgencia("cdLogradouro").Value
                    End If

                    If IsNullOrSpace(snpEnderecoAgencia("DsEndereco").Value) Then
                        txtDsEndereco.Clear()
                    Else
                        txtDsEndereco.Text = snpEnderecoAgencia("DsEndereco").Value
                    End If

                    If IsNullOrSpace(snpEnderecoAgencia("DsComplemento").Value) Then
                        txtDsComplemento.Clear()
                    Else
                        txtDsComplemento.Text = snpEnderecoAgencia("DsComplemento").Value
                    End If

                    If IsNullOrZero(snpEnderecoAgencia("NrEndereco").Value) Then
                        mskNrEndereco.Text = "0"
                    Else
                        mskNrEndereco.Text = snpEnderecoAgencia("NrEndereco").Value
                    End If

                    If IsNullOrZero(snpEnderecoAgencia("cdBairro").Value) Then
                        MskCdBairro.Text = "0"
                        mskcdMunicipio.Description = ""
                    Else
                        MskCdBairro.Text = snpEnderecoAgencia("cdBairro").Value
                        MskCdBairro.Description = ProcuraBairro(CStr(glfCdPaisLogradouro), CStr(glfCdUFLogradouro), CStr(Val(mskcdMunicipio.Text)), CStr(Val(MskCdBairro.Text)))
                    End If

                    mskCdCep.Text = Format6(snpEnderecoAgencia("cdCep").Value, "00000-000", 0, 0)

                Else
                    txtDsEndereco.Clear()
                    txtDsComplemento.Clear()
                    lblNmPais.Caption = ""
                    mskcdMunicipio.Clear()
                    mskcdMunicipio.Description = ""
                    MskCdBairro.Clear()
                    mskcdMunicipio.Description = ""
                    mskCdCep.Clear()
                End If

                If snpEnderecoAgencia("cdLogradouro").Value > 0 Then
                    txtDsEndereco.Enabled = False
                    MskCdBairro.Enabled = False
                    mskCdCep.Enabled = False
                End If

                snpAgencia.Close()
                snpEnderecoAgencia.Close()
            End If
        End If
    End Sub


    Public Sub txtDgAgencia_Enter()

        Try

            If mskcdMunicipio.Description = "" Then
                lblNmPais.Caption = ""
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Decides between a digit change and a fresh read. If a branch was read, the digit now
    ''' differs, no row has the new digit and the user confirms, the fields are kept so Grava
    ''' inserts the new digit and removes the old one. In every other case the branch is read again
    ''' with the current digit.
    ''' </summary>
    Public Sub txtDgAgencia_Leave()
        Try
            If Not supValidaCampo(txtDgAgencia) Then
                Exit Sub
            End If

            'Se o dígito lido foi alterado e a agência não existe, confirma a alteração do dígito
            If Me.locLeuAgencia And Me.locdgAgenciaLido <> txtDgAgencia.Text And Not ExisteAgencia(CType(mskNrBanco.Text, Short), CType(MskNrAgencia.Text, Short), txtDgAgencia.Text) _
                AndAlso supFMsgBox("Deseja alterar o dígito da agência?", vbQuestion + vbYesNo, 0) = vbYes Then
                Exit Sub
            End If

            LeituraAgencia()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a row matches bank, number and the exact digit; a failed query
    ''' returns False.
    ''' </summary>
    Private Function ExisteAgencia(ByVal PBanco As Short, ByVal pAgencia As Short, ByVal pDigito As String) As Boolean

        Dim SQL As String

        SQL = "SELECT TOP 1 * FROM  Agencia WHERE NrBanco = " & CStr(PBanco)

        ExisteAgencia = False

        Dim snp As DAORecordset

        If supConsultaSQL(SQL & " And NrAgencia = " & CStr(pAgencia) & " And DgAgencia = """ & supDuplicaAspas(pDigito) & """", 0, glbDatabaseEmpresaODBC, snp) Then
            If Not snp.EOF Then
                ExisteAgencia = True
            End If
            snp.Close()
        End If


    End Function

    Public Sub txtdsComplemento_Leave()
        Try

            supValidaCampo(txtDsComplemento)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the field and then requires a non-blank address, the same rule the other required
    ''' text fields below apply.
    ''' </summary>
    Public Sub txtdsEndereco_Leave()
        Try


            If Not supValidaCampo(txtDsEndereco) Then
                Exit Sub
            End If

            If Trim(txtDsEndereco.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)

                supVoltaCampo(txtDsEndereco)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub txtdsPesosCalculoDigito_Enter()
        Try

            If mskcdMunicipio.Description = "" Then
                lblNmPais.Caption = ""
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtdsPesosCalculoDigito_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            supVerificaTeclasEspeciais(txtdsPesosCalculoDigito, KeyCode)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A zero value such as "0000" is cleared first. The four-character rule is then checked
    ''' against the module option still set. Nonzero weights enable the module options and flags and
    ''' move focus to module 11, while empty weights clear and disable them.
    ''' </summary>
    Public Sub txtdsPesosCalculoDigito_Leave()
        Try
            If Not supValidaCampo(txtdsPesosCalculoDigito) Then
                Exit Sub
            End If

            If Val(txtdsPesosCalculoDigito.Text) = 0 Then
                txtdsPesosCalculoDigito.Clear()
            End If

            'Se "nrPesosCalculoDigito" estiver preenchido é obrigatório incluir o tamanho mínimo de 4 caracteres
            If Len6(txtdsPesosCalculoDigito.Text) < 4 And OptModulo11.Value Then
                supSMsgBox("O campo Peso deve conter no mínimo 4 caracteres.", vbExclamation)
                supVoltaCampo(txtdsPesosCalculoDigito)

                Exit Sub
            End If

            'Se o nrPesosCalculoDigito preenchido obriga a informar o inModuloCalculoDigito
            If Trim(txtdsPesosCalculoDigito.Text) <> "" Then
                OptModulo11.Enabled = True
                OptModulo10.Enabled = True
                chkModuloResto.Enabled = True
                chkResto.Enabled = True
                supVoltaCampo(OptModulo11)
            Else
                OptModulo11.Enabled = False
                OptModulo10.Enabled = False
                chkModuloResto.Enabled = False
                chkResto.Enabled = False
                OptModulo11.Value = False
                OptModulo10.Value = False
                chkModuloResto.Checked = False
                chkResto.Checked = False
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmAgencia_Enter()
        Try

            If mskcdMunicipio.Description = "" Then
                lblNmPais.Caption = ""
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the field and then requires a non-blank branch name.
    ''' </summary>
    Public Sub txtNmAgencia_Leave()
        Try


            If Not supValidaCampo(txtNmAgencia) Then
                Exit Sub
            End If

            If Trim(txtNmAgencia.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtNmAgencia)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmBanco_Enter()

        Try

            If mskcdMunicipio.Description = "" Then
                lblNmPais.Caption = ""
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the field and then requires a non-blank bank name.
    ''' </summary>
    Public Sub txtNmBanco_Leave()
        Try


            If Not supValidaCampo(txtNmBanco) Then
                Exit Sub
            End If

            If Trim(txtNmBanco.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)

                supVoltaCampo(txtNmBanco)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Construtor"
    ''' <summary>
    ''' Passes the form to SUControlador; every handler above works on that form through the base
    ''' class.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

End Class
