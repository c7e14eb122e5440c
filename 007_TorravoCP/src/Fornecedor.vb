' Backs a supplier (credor) registration screen. It validates the fields, switches between a coded
' street address and a free-typed address, and deletes a supplier only after searching the yearly
' databases for any financial record of it. The constructor picks a state-specific validator from
' glbUFPrefeitura. The caller then registers each screen control with AssociaCampoFornecedor and
' calls AssociaObjetosVinculados to copy them into typed fields, which every validation reads, so
' that binding must come first. LostFocus checks one field and ValidaCamposObrigatorios checks the
' whole form, both through ValidarCampo. Exclui also writes an Audesp exclusion record and a log
' entry, and two methods compute and verify a signature over the stored record.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' State is per instance: the bound controls, the two address panels and the validator object
''' chosen at construction.
''' </summary>
Public Class Fornecedor

    ''' <summary>
    ''' Keyed store of the screen controls, indexed by typCadastroFornecedor values. New creates it
    ''' before anything else runs, and AssociaCampoFornecedor fills it.
    ''' </summary>
    Private glfObjetosVinculados As clsObjetosVinculados

    ''' <summary>
    ''' Typed references to the bound controls. Only AssociaObjetosVinculados assigns them, so they
    ''' stay Nothing until it has run.
    ''' </summary>
    Private glfmskcdFornecedor As SUMask
    Private glfmsknmFornecedor As SUMask
    Private glfmsknmLogradouroLocalExtra As SUMask
    Private glfmskcdLogradouro As SUMask
    Private glfmsknrLogradouroLocalExtra As SUMask
    Private glfmsknmBairroLocalExtra As SUMask
    Private glfmsknrCepLocalExtra As SUMask
    Private glfmsknmCidadeLocalExtra As SUMask
    Private glfmskUFLocalExtra As SUMask
    Private glfmsknrTelefone As SUMask
    ''' <summary>
    ''' Chosen once in Construtor and used for the CEP, phone, district, city, street name, street
    ''' number and final UF checks.
    ''' </summary>
    Private objValidacao As IFornecedorValidacoes
    Private glflblCidadeLogradouro As VB6Label
    Private glflblUFLogradouro As VB6Label
    Private glfmsknrSegmento As SUMask
    Private glfmsknrLogradouro As SUMask
    Private glflblnmBairroLogradouro As VB6Label
    Private glflblnrCEPLogradouro As VB6Label
    ''' <summary>
    ''' The free-typed address panel. subLimpaCamposLogradouro and subLimpaCamposLocalExtra always
    ''' set it and glfpanLogradouro to opposite visibility.
    ''' </summary>
    Private glfpanLocalExtra As VB6PictureBox
    Private glfpanLogradouro As VB6PictureBox

    ''' <summary>
    ''' Runs from New after glfObjetosVinculados exists, so the validator is chosen before any field
    ''' can be validated.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Call Construtor()
    End Sub
    Private Sub Construtor()
        ' Picks the validator by the municipality's state: for example "PR" gives
        ' FornecedorValidacoesPR, and any value other than the four listed gives the generic
        ' FornecedorValidacoes.
        Select Case glbUFPrefeitura
            Case "ES" : objValidacao = New FornecedorValidacoesES
            Case "MG" : objValidacao = New FornecedorValidacoesMG
            Case "PE" : objValidacao = New FornecedorValidacoesPE
            Case "PR" : objValidacao = New FornecedorValidacoesPR
            Case Else : objValidacao = New FornecedorValidacoes
        End Select
    End Sub

    ''' <summary>
    ''' Copies each registered control out of glfObjetosVinculados by its enum key. Call it after
    ''' every AssociaCampoFornecedor call, because a control registered later is not seen by the
    ''' typed fields.
    ''' </summary>
    Public Sub AssociaObjetosVinculados()
        glfmskcdFornecedor = glfObjetosVinculados.Objeto(typCadastroFornecedor.cdFornecedor)
        glfmsknmFornecedor = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmFornecedor)
        glfmsknmLogradouroLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmLogradouroLocalExtra)
        glfmskcdLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.cdLogradouro)
        glfmsknrLogradouroLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.nrLogradouroLocalExtra)
        glfmsknmBairroLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmBairroLocalExtra)
        ' The key nmLocalExtraCEP supplies the CEP mask that ValidarCampo checks under cdCEP.
        glfmsknrCepLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmLocalExtraCEP)
        glfmsknmCidadeLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmCidadeLocalExtra)
        glfmskUFLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.sgUFLocalExtra)
        glfmsknrTelefone = glfObjetosVinculados.Objeto(typCadastroFornecedor.nrTelefone)
        ' These keys return labels rather than masks. They show the city, UF, district and CEP
        ' looked up for a coded street.
        glflblCidadeLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmCidadeLogradouro)
        glflblUFLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.NmUFLogradouro)
        glfmsknrSegmento = glfObjetosVinculados.Objeto(typCadastroFornecedor.nrSegmento)
        glfmsknrLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.NrLogradouro)
        glflblnmBairroLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmBairroLogradouro)
        glflblnrCEPLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.nmCEPLogradouro)
        ' The two panels hold the two address modes. Only one of them is shown at a time.
        glfpanLocalExtra = glfObjetosVinculados.Objeto(typCadastroFornecedor.PanLocalExtra)
        glfpanLogradouro = glfObjetosVinculados.Objeto(typCadastroFornecedor.PanLogradouro)
    End Sub
    ''' <summary>
    ''' Registers one screen control under its field key. It has no effect on the typed fields until
    ''' AssociaObjetosVinculados runs again.
    ''' </summary>
    Public Sub AssociaCampoFornecedor(ByVal parNomeCampo As typCadastroFornecedor, ByVal parCampo As Object)
        glfObjetosVinculados.Assign(parNomeCampo, parCampo)
    End Sub
    ''' <summary>
    ''' Validation on leaving a field passes True, so each validator first asks supValidaCampo
    ''' whether to run at all.
    ''' </summary>
    Public Function LostFocus(ByVal parCampo As typCadastroFornecedor) As Boolean
        LostFocus = ValidarCampo(parCampo, True)
    End Function
    ''' <summary>
    ''' Only the city button is handled. ConsultarCidade always returns False, so this function
    ''' returns False in every case.
    ''' </summary>
    Public Function ClickButton(ByVal parCampo As typCadastroFornecedor) As Boolean
        Select Case parCampo
            Case typCadastroFornecedor.nmCidade : ClickButton = ConsultarCidade()
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Clears only the two city/UF labels of the coded-street address. The other fields are reset
    ''' by the panel-switching routines.
    ''' </summary>
    Public Sub LimpaForm()
        glflblCidadeLogradouro.Caption = ""
        glflblUFLogradouro.Caption = ""
    End Sub
    ''' <summary>
    ''' Checks the required fields in order and stops at the first failure, leaving the result
    ''' False. It passes False so the supValidaCampo gate is skipped and every listed check really
    ''' runs.
    ''' </summary>
    Public Function ValidaCamposObrigatorios() As Boolean

        If Not ValidarCampo(typCadastroFornecedor.nmFornecedor, False) Then
            Exit Function
        End If
        ' The address mode is decided by the street code. Blank, "0" or any text Val reads as 0
        ' needs the full free-typed address, while a code such as "123" needs only the code and
        ' the house number.
        If Val(glfmskcdLogradouro.Text) = 0 Then
            If Not ValidarCampo(typCadastroFornecedor.NmLogradouro, False) Then Exit Function
            If Not ValidarCampo(typCadastroFornecedor.nrLogradouroLocalExtra, False) Then Exit Function
            If Not ValidarCampo(typCadastroFornecedor.nmBairro, False) Then Exit Function
            If Not ValidarCampo(typCadastroFornecedor.nmCidade, False) Then Exit Function
            If Not ValidarCampo(typCadastroFornecedor.sgUF, False) Then Exit Function
            If Not ValidarCampo(typCadastroFornecedor.cdCEP, False) Then Exit Function
        Else
            If Not ValidarCampo(typCadastroFornecedor.cdLogradouro, False) Then Exit Function
            If Not ValidarCampo(typCadastroFornecedor.NrLogradouro, False) Then Exit Function
        End If

        ' The phone is checked in both address modes, after the address.
        If Not ValidarCampo(typCadastroFornecedor.nrTelefone, False) Then
            Exit Function
        End If

        ' Reached only when every check above passed.
        ValidaCamposObrigatorios = True

    End Function
    ''' <summary>
    ''' Routes a field key to its check. Fields with generic rules go to the state validator, and
    ''' those needing database lookups or cross-field logic use local functions. Any key not listed
    ''' returns False.
    ''' </summary>
    Private Function ValidarCampo(ByVal parCampo As typCadastroFornecedor, ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        Select Case parCampo
            Case typCadastroFornecedor.cdCEP : ValidarCampo = objValidacao.validaCEP(glfmsknrCepLocalExtra, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.nrTelefone : ValidarCampo = objValidacao.validaTelefone(glfmsknrTelefone, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.nmBairro : ValidarCampo = objValidacao.validaBairro(glfmsknmBairroLocalExtra, parExecutaSupValidaCampo)
            ' The city and street-name keys map to the free-typed address masks, not to the
            ' coded-street labels.
            Case typCadastroFornecedor.nmCidade : ValidarCampo = objValidacao.validaCidade(glfmsknmCidadeLocalExtra, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.NmLogradouro : ValidarCampo = objValidacao.validaLogradouro(glfmsknmLogradouroLocalExtra, parExecutaSupValidaCampo)
            ' Both number keys use the same validator, each on its own mask: the free-typed number
            ' or the coded-street number.
            Case typCadastroFornecedor.nrLogradouroLocalExtra : ValidarCampo = objValidacao.validaNumeroLogradouro(glfmsknrLogradouroLocalExtra, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.NrLogradouro : ValidarCampo = objValidacao.validaNumeroLogradouro(glfmsknrLogradouro, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.sgUF : ValidarCampo = validaUF(glfmsknmCidadeLocalExtra, glfmskUFLocalExtra, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.cdFornecedor : ValidarCampo = validaFornecedor(glfmskcdFornecedor, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.cdLogradouro : ValidarCampo = validaCodigoLogradouro(glfmskcdLogradouro, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.nrSegmento : ValidarCampo = validaSegmentoLogradouro(glfmsknrSegmento, parExecutaSupValidaCampo)
            Case typCadastroFornecedor.nmFornecedor : ValidarCampo = validaNomeFornecedor(glfmsknmFornecedor, parExecutaSupValidaCampo)
            Case Else : Return False
        End Select

    End Function
    ''' <summary>
    ''' Requires a filled name and normalises its first letter. When supValidaCampo returns False,
    ''' the name is accepted without the remaining checks.
    ''' </summary>
    Private Function validaNomeFornecedor(ByVal parnmFornecedor As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parnmFornecedor) Then Return True
        End If

        ' An empty name fails; the function result keeps its default of False.
        If Not supCampoPreenchido(parnmFornecedor) Then Exit Function

        If glbUsaAudesp Then
            ' Under Audesp the trimmed name needs at least 5 characters. For example "  ab c "
            ' trims to "ab c", which has 4 characters, so it is rejected and focus returns to the
            ' field.
            If VB6Methods.Len6(Trim(parnmFornecedor.Text)) < 5 Then
                Call supSMsgBox("Conteúdo do campo nome não pode ser menor do que 5 caracteres!", vbExclamation)
                Call supVoltaCampo(parnmFornecedor)
                Exit Function
            End If
        End If

        ' Trims the name and upper-cases only its first character. For example "  acme ltda "
        ' becomes "Acme ltda", and the rest of the name is left as typed.
        parnmFornecedor.Text = UCase(Left(Trim(parnmFornecedor.Text), 1)) & Mid(Trim(parnmFornecedor.Text), 2)

        Return True

    End Function
    ''' <summary>
    ''' Makes city and UF agree: each must be filled when the other is. The UF must exist in
    ''' PPAUnidadeFederacao, and the state validator has the final say.
    ''' </summary>
    Private Function validaUF(ByRef parCidade As SUMask, ByRef parUF As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parUF) Then Return True
        End If

        ' With a city typed, the UF becomes mandatory.
        If Not String.IsNullOrWhiteSpace(parCidade.Text) Then
            If Not supCampoPreenchido(parUF) Then Exit Function
        End If

        If Not String.IsNullOrWhiteSpace(parUF.Text) Then
            ' A UF without a city is cleared and rejected, so a lone UF is never kept.
            If Not supCampoPreenchido(parCidade) Then
                parUF.Text = ""
                Return False
            End If

            ' Upper-cased before the lookup and before the state validator sees it, so "es" is
            ' stored and checked as "ES".
            parUF.Text = UCase(parUF.Text)

            If Not supExisteSQL(String.Format("SELECT TOP 1 1 FROM PPAUnidadeFederacao WHERE sgUF = {0}", parUF.Text.ToSqlComString), 512, glbDataBasePAODBC) Then
                Call supSMsgBox("Unidade da Federação não cadastrada.", vbInformation)
                Call supVoltaCampo(parUF)
                Exit Function
            End If

            ' Focus goes back to the city rather than the UF, since the pair is rejected because
            ' of the city.
            If Not ValidarCidade(parCidade.Text, parUF.Text) Then
                Call supVoltaCampo(parCidade)
                Return False
            End If

        End If

        ' Also reached when both city and UF are blank, leaving that case to the state validator.
        validaUF = objValidacao.validaUF(parUF, parExecutaSupValidaCampo)

    End Function
    ''' <summary>
    ''' Requires a supplier code and then revalidates the street code, which refreshes the address
    ''' panels and the looked-up data to match.
    ''' </summary>
    Private Function validaFornecedor(ByVal parcdFornecedor As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parcdFornecedor) Then Return True
        End If

        If Not supCampoPreenchido(parcdFornecedor) Then Exit Function

        ' Passes False so the street check always runs in full, whatever supValidaCampo would say.
        If Not validaCodigoLogradouro(glfmskcdLogradouro, False) Then Exit Function

        validaFornecedor = True

    End Function

    ''' <summary>
    ''' Blank cities pass. The municipality lookup runs only when the municipality's state is "PR",
    ''' so in every other state any city text is accepted here.
    ''' </summary>
    Private Function ValidarCidade(ByVal parCidade As String, ByVal parUF As String) As Boolean
        If String.IsNullOrWhiteSpace(parCidade) Then Return True
        If glbUFPrefeitura <> "PR" Then Return True

        Dim muni As IMunicipioServico = New MunicipioServico(False)
        If muni.Obter(parCidade, parUF, glbDataBasePAODBC) Is Nothing Then
            Call supSMsgBox("Município não cadastrado.", vbInformation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Switches to the free-typed address: hides the coded-street panel and clears its segment,
    ''' number and looked-up labels, so no stale coded data remains.
    ''' </summary>
    Private Sub subLimpaCamposLogradouro()
        glfpanLogradouro.Visible = False
        glfpanLocalExtra.Visible = True
        glflblCidadeLogradouro.Caption = ""
        glflblUFLogradouro.Caption = ""
        glfmsknrSegmento.Text = ""
        glfmsknrLogradouro.Text = ""
        glflblnmBairroLogradouro.Caption = ""
        glflblnrCEPLogradouro.Caption = ""
    End Sub
    ''' <summary>
    ''' Switches to the coded-street address: hides the free-typed panel and empties all its fields,
    ''' so they cannot pass the required-field checks for the other mode.
    ''' </summary>
    Private Sub subLimpaCamposLocalExtra()
        glfpanLogradouro.Visible = True
        glfpanLocalExtra.Visible = False
        glfmsknmLogradouroLocalExtra.Text = ""
        glfmsknrLogradouroLocalExtra.Text = ""
        glfmsknmBairroLocalExtra.Text = ""
        glfmsknmCidadeLocalExtra.Text = ""
        glfmskUFLocalExtra.Text = ""
        glfmsknrCepLocalExtra.Text = ""
    End Sub
    ''' <summary>
    ''' Looks up the segments of the current street code and fills the segment description, city,
    ''' UF, district and CEP. It reads the class fields glfmskcdLogradouro and glfmsknrSegmento
    ''' directly, and uses the parameter only for the supValidaCampo gate.
    ''' </summary>
    Private Function validaSegmentoLogradouro(ByVal parnrSegmento As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        Dim rs As DAORecordset
        Dim SQL As String = ""

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parnrSegmento) Then Return True
        End If

        ' Without a street code there is nothing to look up, and the result stays False.
        If Not supCampoPreenchido(glfmskcdLogradouro) Then
            Exit Function
        End If

        SQL = " SELECT NrSegmento"
        SQL = SQL & "       , DsSegmento"
        SQL = SQL & "       , COALESCE(cdCep,0) cdCep"
        SQL = SQL & "       , bairro.cdBairro"
        SQL = SQL & "       , COALESCE(nmBairro,'') nmBairro"
        SQL = SQL & "       , COALESCE(dsnomeMunicipio,'') dsnomeMunicipio "
        SQL = SQL & "       , COALESCE(dsUF,'') dsUF"
        SQL = SQL & " FROM PosicaoLogradouro PL"
        SQL = SQL & " LEFT JOIN Bairro"
        SQL = SQL & "         ON bairro.cdBairro = pl.cdBairro"
        SQL = SQL & " LEFT JOIN MunicipioIBGE"
        SQL = SQL & "         ON PL.cdMunicipio = MunicipioIBGE.cdMunicipioIBGECompleto"
        SQL = SQL & " WHERE cdLogradouro = " & Val(glfmskcdLogradouro.Text)
        ' A segment number of 0 or blank lists every segment of the street, ordered by number; a
        ' positive number narrows the query to that segment.
        If Val(glfmsknrSegmento.Text) > 0 Then
            SQL = SQL & " AND nrSegmento = " & Val(glfmsknrSegmento.Text)
        End If
        SQL = SQL & " ORDER BY nrSegmento"

        ' If the query itself fails, the function returns False with no message of its own.
        If supConsultaSQL(SQL, 0, glbDataBaseCPODBC, rs) Then
            ' No rows means the street has no such segment, and the result stays False.
            If rs.EOF Then
                rs.Close()
                Call supSMsgBox("Segmento não cadastrado.", vbInformation)
            Else
                ' Exactly one row, either the typed segment or the street's only segment, is used
                ' to fill the address.
                If rs.RecordCount = 1 Then
                    ' A blank segment is filled with the single segment found, so a street with
                    ' one segment needs no segment typed.
                    If Val(glfmsknrSegmento.Text) = 0 Then glfmsknrSegmento.Text = rs("nrSegmento").Value
                    ' The city, district and CEP are all required to be on the segment record.
                    ' Each missing value rejects it with a message pointing to the street screen.
                    If rs("dsnomeMunicipio").Value = "" Then
                        rs.Close()
                        Call supSMsgBox("O município não está cadastrado para o logradouro/segmento selecionado." & vbNewLine & vbNewLine &
                                        "É necessário realizar o ajuste na tela de Logradouro dispónivel no ícone Logradouro acima.", vbInformation)
                        Exit Function
                    End If
                    If rs("nmBairro").Value = "" Then
                        rs.Close()
                        Call supSMsgBox("O bairro não está cadastrado para o logradouro/segmento selecionado." & vbNewLine & vbNewLine &
                                        "É necessário realizar o ajuste na tela de Logradouro dispónivel no ícone Logradouro acima.", vbInformation)
                        Exit Function
                    End If
                    If rs("cdCEP").Value = 0 Then
                        rs.Close()
                        Call supSMsgBox("O CEP não está cadastrado para o logradouro/segmento selecionado." & vbNewLine & vbNewLine &
                                        "É necessário realizar o ajuste na tela de Logradouro dispónivel no ícone Logradouro acima.", vbInformation)
                        Exit Function
                    End If
                    glflblCidadeLogradouro.Caption = rs("dsnomeMunicipio").Value
                    glflblUFLogradouro.Caption = rs("dsUF").Value
                    glfmsknrSegmento.Description = rs("dsSegmento").Value
                    ' The CEP is shown with a mask, for example 12345678 becomes "12345-678".
                    glflblnrCEPLogradouro.Caption = VB6Methods.Format6(rs("cdCEP").Value, "#####-###", 0, 0)
                    glflblnmBairroLogradouro.Caption = rs("nmBairro").Value
                    Call rs.Close()
                Else
                    ' Several segments matched, which happens only when no segment number was
                    ' typed, so focus returns to the segment field and the result is still True.
                    Call supVoltaCampo(glfmsknrSegmento)
                End If
                validaSegmentoLogradouro = True
            End If
        End If

    End Function
    ''' <summary>
    ''' A zero code selects the free-typed address. A nonzero code selects the coded address, must
    ''' exist in Logradouro, and then has its segment validated.
    ''' </summary>
    Private Function validaCodigoLogradouro(ByVal parCdLogradouro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        Dim rs As DAORecordset

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parCdLogradouro) Then Return True
        End If

        ' Zero or blank is valid and just switches panels. For example "0" shows the free-typed
        ' panel and returns True.
        If Val(parCdLogradouro.Text) = 0 Then
            Call subLimpaCamposLogradouro()
        Else
            ' The free-typed fields are cleared before the lookup, so they are emptied even when
            ' the code is then rejected.
            Call subLimpaCamposLocalExtra()
            If Not supConsultaSQL("SELECT nmLogradouro FROM Logradouro WHERE cdLogradouro = " & Val(parCdLogradouro.Text), 0, glbDataBaseCPODBC, rs) Then Exit Function
            If rs.EOF Then
                rs.Close()
                Call supSMsgBox("Logradouro não cadastrado.", vbInformation)
                Call subVoltaCampo(glfmskcdLogradouro)
                Exit Function
            End If

            ' The street name is shown as the code field's description.
            glfmskcdLogradouro.Description = rs("NmLogradouro").Value
            rs.Close()

            ' Segment data is loaded right away, which also fills the city, UF, district and CEP
            ' labels.
            If Not validaSegmentoLogradouro(glfmsknrSegmento, False) Then Exit Function

        End If
        validaCodigoLogradouro = True

    End Function


    ''' <summary>
    ''' Decides whether a supplier may be deleted, putting the reason into parMensagemErro when it
    ''' may not.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parCdUnidadeGestora As Short, ByVal parcdFornecedor As Integer, ByRef parMensagemErro As String) As Boolean

        Dim PAnoErroCorrigido As Short

        ' Every one of the 100 yearly database slots must have opened. A slot flagged -1 blocks
        ' deletion, and its index gives the year in the message: for example slot 15 reports 2015.
        For i As Short = 0 To 99
            If glbErroBancoLOA(i) = -1 Then
                parMensagemErro = "Não foi possível efetuar a abertura do banco de dados do exercício " & i + 2000 & ", verifique se o mesmo consta na integração de exercícios e se a localização do banco de dados está correta." & vbNewLine & "Este registro não poderá ser excluído!"
                Exit Function
            End If
        Next

        'Verirficar se existe saldo (empenhado, liquidado, pago, extra, pago extra)
        'para este credor em outros exercícios, então não pode excluir, deve-se inativá-lo.

        If funIntegridadeSaldoFornecedor(parcdFornecedor, PAnoErroCorrigido) Then
            parMensagemErro = "Existe movimento para este credor no exercício de " & PAnoErroCorrigido & "." & vbNewLine & _
            "Por este motivo, o mesmo não poderá ser excluído!"
        ElseIf funIntegridadeMovimento(parcdFornecedor, PAnoErroCorrigido) Then
            parMensagemErro = "Existe movimento para este credor no exercício de " & PAnoErroCorrigido & "." & vbNewLine & _
            "Por este motivo, o mesmo não poderá ser excluído!"
        ElseIf funIntegridadeMovimentoCC_TCE(parcdFornecedor, PAnoErroCorrigido) Then
            parMensagemErro = "Existe movimento corrente para este credor no exercício de " & PAnoErroCorrigido & "." & vbNewLine & _
            "Por este motivo, o mesmo não poderá ser excluído!"
        ElseIf funIntegridadeEmpenho(parcdFornecedor, PAnoErroCorrigido) Then
            parMensagemErro = "Existe empenho orçamentário deste credor no exercício de " & PAnoErroCorrigido & "." & vbNewLine & _
            "Por este motivo, o mesmo não poderá ser excluído!"
        ElseIf funIntegridadeEmpenhoExtra(parcdFornecedor, PAnoErroCorrigido) Then
            parMensagemErro = "Existe documento extra deste credor no exercício de " & PAnoErroCorrigido & "." & vbNewLine & _
            "Por este motivo, o mesmo não poderá ser excluído!"
        ElseIf funIntegridadeDoctosEmpenho(parcdFornecedor, PAnoErroCorrigido) Then
            'Caso exista documento de pagamento, então o credor não está relacionado em um empenho, seja normal ou extra, mas está indicado em um documento de pagamento.
            parMensagemErro = "Existe documento de pagamento deste credor no exercício de " & PAnoErroCorrigido & "." & vbNewLine & _
                              "Por este motivo, o mesmo não poderá ser excluído!"
        Else
            ' Deletion is allowed only when no check found the supplier in any searched year.
            funPodeExcluir = True
        End If

    End Function
    ''' <summary>
    ''' Loads the stored PPAFornecedor row for this unit and supplier into a container keyed on both
    ''' fields, then has CriptoGlobal build the backup structure, the signature data, from that row.
    ''' </summary>
    Public Function ProcessaIntegridadeRegistro(ByVal parCdUnidadeGestora As Short, ByVal parcdFornecedor As Integer,
                                                ByRef parMensagemErro As String) As Boolean

        Dim cripto As New CriptoGlobal
        Dim cdb As New clsContainerDB
        With cdb
            .Inicializar("PPAFornecedor", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
            .CamposChave = "cdUnidadeGestora,cdFornecedor"
            .Campo("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
            .Campo("cdFornecedor").AsInteger = parcdFornecedor
            ' A load failure returns False without setting a message.
            If Not .CarregaTodosRegistrosTabela("", True, False) Then
                Return False
            End If
        End With

        cripto.Inicializar(CType(27, enuCriptoTabela))
        If Not cripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(cdb) Then
            parMensagemErro = "Não foi possível calcular a assinatura do cadastro do fornecedor"
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Checks stored signatures through CriptoGlobal set up with the same table selector as
    ''' ProcessaIntegridadeRegistro; any failure text comes back in parMensagemErro.
    ''' </summary>
    Public Function ValidaIntegridadeCadastro(ByRef parMensagemErro As String) As Boolean

        Dim cripto As New CriptoGlobal
        cripto.Inicializar(CType(27, enuCriptoTabela))

        Return cripto.ValidacaoIntegridade(parMensagemErro)

    End Function

    ''' <summary>
    ''' Deletes a supplier. First it checks that deletion is allowed and that the row exists, then
    ''' it records the Audesp exclusion, removes the backup, supplier, free-typed address and bank
    ''' account rows, and logs the action. Any failed step stops the sequence and returns False.
    ''' </summary>
    Public Function Exclui(ByVal parCdUnidadeGestora As Short, ByVal parcdFornecedor As Integer, ByVal parCaptionLog As String, ByRef parMensagem As String) As Boolean
        Dim SQL As String
        Dim rs As DAORecordset

        SQL = ""
        ' The yearly databases are opened before funPodeExcluir, whose checks query them. Finaliza
        ' closes them on every path.
        Call funAbreBancoDadosSQL_LOA(0, 0)

        If Not funPodeExcluir(parCdUnidadeGestora, parcdFornecedor, parMensagem) Then GoTo Finaliza

        SQL = "SELECT cdFornecedor FROM Fornecedor"
        SQL = SQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        SQL = SQL & "   AND cdFornecedor = " & parcdFornecedor
        If Not supConsultaSQL(SQL, 0, glbDataBaseCPODBC, rs) Then GoTo Finaliza
        ' The row may already be gone, for example deleted by another user, so the function stops
        ' with a message rather than running the deletes.
        If rs.EOF Then
            parMensagem = "Credor não encontrado. Verifique se o mesmo foi excluído por outro usuário."
            GoTo Finaliza
        End If
        rs.Close()

        ' Reads one joined row of the supplier with its free-typed address and bank account, which
        ' is handed to the Audesp exclusion record along with its idOperacao.
        SQL = " SELECT top 1 Fornecedor.* "
        SQL += " , LocalExtra.*"
        SQL += " , ContaCorrenteFornecedor.*"
        SQL += " FROM Fornecedor "
        SQL += " LEFT JOIN ContaCorrenteFornecedor ON ContaCorrenteFornecedor.cdFornecedor = Fornecedor.cdFornecedor"
        SQL += "           AND ContaCorrenteFornecedor.cdUnidadeGestora = Fornecedor.cdUnidadeGestora"
        SQL += " LEFT JOIN LocalExtra ON LocalExtra.cdFornecedor = Fornecedor.cdFornecedor"
        SQL += "           AND LocalExtra.cdUnidadeGestora = Fornecedor.cdUnidadeGestora"
        SQL += " WHERE Fornecedor.cdUnidadeGestora = " & parCdUnidadeGestora
        SQL += " AND Fornecedor.cdFornecedor = " & parcdFornecedor
        If Not supConsultaSQL(SQL, 0, glbDataBaseCPODBC, rs) Then GoTo Finaliza

        'Log de exclusão
        If Not rs.EOF Then
            ' With no joined row, no Audesp record is written and the deletion goes on.
            If Not funExcluiCadastroAudesp(enuIdCadastroExclusao.enuCredor, rs, rs("idOperacao").Value) Then GoTo Finaliza
        End If

        rs.Close()

        ' Deletes run against the PA connection, although the checks above read the CP connection.
        ' The backup row goes first, then the main row and the rows linked to it.
        SQL = "DELETE From PPAFORNECEDOR_BACKUP WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                                   " AND cdFornecedor = " & parcdFornecedor
        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then
            GoTo Finaliza
        End If

        SQL = "DELETE From PPAFornecedor WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                                   " AND cdFornecedor = " & parcdFornecedor
        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then GoTo Finaliza

        SQL = "DELETE From PPALocalExtra WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                                   " AND cdFornecedor = " & parcdFornecedor
        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then GoTo Finaliza

        SQL = "DELETE From PPAContaCorrenteFornecedor WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                                   " AND cdFornecedor = " & parcdFornecedor
        If Not supExecutaSQL(SQL, 0, glbDataBasePAODBC) Then GoTo Finaliza

        ' The log entry uses the screen caption and the deleted code, and Exclui returns True only
        ' after it has been written.
        glbFuncao = parCaptionLog
        glbServico = "Exclusão: código " & parcdFornecedor
        If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then GoTo Finaliza

        Exclui = True

' Every exit after the databases were opened comes here. On Error Resume Next keeps a failure
' while closing from raising an error.
Finaliza:
        On Error Resume Next
        Call funFechaBancoDadosSQL_LOA()

    End Function
    ''' <summary>
    ''' Reports whether any searched year has a DoctosEmpenho row for the supplier, returning that
    ''' year in parAnoMovimento. It stops at the first year with a match.
    ''' </summary>
    Private Function funIntegridadeDoctosEmpenho(ByVal PFornecedor As Integer, ByRef parAnoMovimento As Short) As Boolean

        Dim rsDBAnoExercicio As DAORecordset
        Dim rs As DAORecordset

        funIntegridadeDoctosEmpenho = False
        parAnoMovimento = 0

        ' Year filter: a slot is searched only if its database opened (flag 0). With a movement
        ' date in 2011 or later, slots 11 to 99 (years 2011 to 2099) are searched. With an earlier
        ' date, only the slot matching its last two digits is searched: for example 2009 gives
        ' "09", which equals slot 9.
        For ContadorAno As Short = 0 To 99

            'NovaImplementação
            If glbErroBancoLOA(ContadorAno) = 0 And ((Year(glbDtMovimento) >= 2011 And ContadorAno >= 11) Or (Year(glbDtMovimento) < 2011 And ContadorAno = Right(CType(Year(glbDtMovimento), String), 2))) Then
                ' When glbTipoInstituicao is 1, every unit with idFormaContabilizacao = 1 in that
                ' year's database is searched. Otherwise only the unit glbCdUgCriacao is searched.
                If glbTipoInstituicao = 1 Then
                    glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
                    glbSQL = glbSQL & "WHERE idFormaContabilizacao = 1"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rsDBAnoExercicio) Then
                        ' A failed query ends the whole year scan, and the result stays False.
                        Exit For
                    End If

                    Do While Not rsDBAnoExercicio.EOF

                        glbSQL = "SELECT cdFornecedor from DoctosEmpenho where cdUnidadeGestora = " & rsDBAnoExercicio("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                            Exit For
                        End If

                        If rs.RecordCount > 0 Then
                            funIntegridadeDoctosEmpenho = True
                            rs.Close()
                            ' Exit For here leaves both the unit loop and the year loop. The year
                            ' is the slot plus 2000, for example slot 12 gives 2012.
                            parAnoMovimento = ContadorAno + 2000
                            Exit For
                        End If

                        rs.Close()

                        rsDBAnoExercicio.MoveNext()

                    Loop

                    rsDBAnoExercicio.Close()

                Else

                    glbSQL = "SELECT cdFornecedor from DoctosEmpenho where cdUnidadeGestora = " & glbCdUgCriacao
                    glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                        Exit For
                    End If

                    If rs.RecordCount > 0 Then
                        funIntegridadeDoctosEmpenho = True
                        rs.Close()
                        parAnoMovimento = ContadorAno + 2000
                        Exit For
                    End If

                    rs.Close()
                End If
            End If

        Next ContadorAno

    End Function

    ''' <summary>
    ''' Uses the same year filter, unit selection and early exit as funIntegridadeDoctosEmpenho, but
    ''' searches the Empenho table.
    ''' </summary>
    Private Function funIntegridadeEmpenho(ByVal PFornecedor As Integer, ByRef parAnoMovimento As Short) As Boolean

        Dim rsDBAnoExercicio As DAORecordset
        Dim rs As DAORecordset

        funIntegridadeEmpenho = False
        parAnoMovimento = 0

        For ContadorAno As Short = 0 To 99

            'NovaImplementação
            If glbErroBancoLOA(ContadorAno) = 0 And ((Year(glbDtMovimento) >= 2011 And ContadorAno >= 11) Or (Year(glbDtMovimento) < 2011 And ContadorAno = Right(CType(Year(glbDtMovimento), String), 2))) Then
                If glbTipoInstituicao = 1 Then

                    glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
                    glbSQL = glbSQL & "WHERE idFormaContabilizacao = 1"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rsDBAnoExercicio) Then
                        Exit For
                    End If

                    Do While Not rsDBAnoExercicio.EOF

                        glbSQL = "SELECT cdFornecedor from Empenho where cdUnidadeGestora = " & rsDBAnoExercicio("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                            Exit For
                        End If

                        If rs.RecordCount > 0 Then
                            funIntegridadeEmpenho = True
                            rs.Close()
                            parAnoMovimento = ContadorAno + 2000
                            Exit For
                        End If

                        rs.Close()

                        rsDBAnoExercicio.MoveNext()

                    Loop

                    rsDBAnoExercicio.Close()

                Else

                    glbSQL = "SELECT cdFornecedor from Empenho where cdUnidadeGestora = " & glbCdUgCriacao
                    glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                        Exit For
                    End If

                    If rs.RecordCount > 0 Then
                        funIntegridadeEmpenho = True
                        rs.Close()
                        parAnoMovimento = ContadorAno + 2000
                        Exit For
                    End If

                    rs.Close()

                End If

            End If

        Next ContadorAno

    End Function
    ''' <summary>
    ''' Uses the same year filter, unit selection and early exit as funIntegridadeDoctosEmpenho, but
    ''' searches the EmpenhoExtra table.
    ''' </summary>
    Private Function funIntegridadeEmpenhoExtra(ByVal PFornecedor As Integer, ByRef parAnoMovimento As Short) As Boolean

        Dim rsDBAnoExercicio As DAORecordset
        Dim rs As DAORecordset

        funIntegridadeEmpenhoExtra = False
        parAnoMovimento = 0

        For ContadorAno As Short = 0 To 99

            'NovaImplementação
            If glbErroBancoLOA(ContadorAno) = 0 And ((Year(glbDtMovimento) >= 2011 And ContadorAno >= 11) Or (Year(glbDtMovimento) < 2011 And ContadorAno = Right(CType(Year(glbDtMovimento), String), 2))) Then
                If glbTipoInstituicao = 1 Then

                    glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
                    glbSQL = glbSQL & "WHERE idFormaContabilizacao = 1"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rsDBAnoExercicio) Then
                        Exit For
                    End If

                    Do While Not rsDBAnoExercicio.EOF

                        glbSQL = "SELECT cdFornecedor from EmpenhoExtra where cdUnidadeGestora = " & rsDBAnoExercicio("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                            Exit For
                        End If

                        If rs.RecordCount > 0 Then
                            funIntegridadeEmpenhoExtra = True
                            rs.Close()
                            parAnoMovimento = ContadorAno + 2000
                            Exit For
                        End If

                        rs.Close()

                        rsDBAnoExercicio.MoveNext()

                    Loop

                    rsDBAnoExercicio.Close()

                Else

                    glbSQL = "SELECT cdFornecedor from EmpenhoExtra where cdUnidadeGestora = " & glbCdUgCriacao
                    glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                        Exit For
                    End If

                    If rs.RecordCount > 0 Then
                        funIntegridadeEmpenhoExtra = True
                        rs.Close()
                        parAnoMovimento = ContadorAno + 2000
                        Exit For
                    End If

                    rs.Close()

                End If

            End If

        Next ContadorAno


    End Function
    ''' <summary>
    ''' Uses the same year filter, unit selection and early exit as funIntegridadeDoctosEmpenho, but
    ''' searches the Movimento table.
    ''' </summary>
    Private Function funIntegridadeMovimento(ByVal PFornecedor As Integer, ByRef parAnoMovimento As Short) As Boolean

        Dim rsDBAnoExercicio As DAORecordset
        Dim rs As DAORecordset

        funIntegridadeMovimento = False
        parAnoMovimento = 0

        For ContadorAno As Short = 0 To 99

            'NovaImplementação
            If glbErroBancoLOA(ContadorAno) = 0 And ((Year(glbDtMovimento) >= 2011 And ContadorAno >= 11) Or (Year(glbDtMovimento) < 2011 And ContadorAno = Right(CType(Year(glbDtMovimento), String), 2))) Then
                If glbTipoInstituicao = 1 Then

                    glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
                    glbSQL = glbSQL & "WHERE idFormaContabilizacao = 1"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rsDBAnoExercicio) Then
                        Exit For
                    End If

                    Do While Not rsDBAnoExercicio.EOF

                        glbSQL = "SELECT cdFornecedor from Movimento where cdUnidadeGestora = " & rsDBAnoExercicio("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " And cdFornecedor = " & (PFornecedor)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                            Exit For
                        End If

                        If rs.RecordCount > 0 Then
                            funIntegridadeMovimento = True
                            rs.Close()
                            parAnoMovimento = ContadorAno + 2000
                            Exit For
                        End If

                        rs.Close()

                        rsDBAnoExercicio.MoveNext()

                    Loop

                    rsDBAnoExercicio.Close()

                Else

                    glbSQL = "SELECT cdFornecedor from Movimento where cdUnidadeGestora = " & glbCdUgCriacao
                    glbSQL = glbSQL & " And cdFornecedor = " & PFornecedor

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                        Exit For
                    End If

                    If rs.RecordCount > 0 Then
                        funIntegridadeMovimento = True
                        rs.Close()
                        parAnoMovimento = ContadorAno + 2000
                        Exit For
                    End If

                    rs.Close()

                End If

            End If

        Next ContadorAno


    End Function
    ''' <summary>
    ''' Uses the same year filter and unit selection, but searches MovimentoCC_TCE through the
    ''' year's ODBC connection only. A failed query leaves the function at once with False, and a
    ''' match returns True immediately.
    ''' </summary>
    Private Function funIntegridadeMovimentoCC_TCE(ByVal PFornecedor As Integer, ByRef parAnoMovimento As Short) As Boolean

        Dim rsDBAnoExercicio As DAORecordset
        Dim rs As DAORecordset

        parAnoMovimento = 0

        For ContadorAno As Short = 0 To 99
            'NovaImplementação
            If glbErroBancoLOA(ContadorAno) = 0 And ((Year(glbDtMovimento) >= 2011 And ContadorAno >= 11) Or (Year(glbDtMovimento) < 2011 And ContadorAno = Right(CType(Year(glbDtMovimento), String), 2))) Then
                If glbTipoInstituicao = 1 Then
                    If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora " & "WHERE idFormaContabilizacao = 1", 0, glbDataBaseLOAODBC(ContadorAno), rsDBAnoExercicio) Then
                        Exit Function
                    End If

                    Do While Not rsDBAnoExercicio.EOF

                        If Not supConsultaSQL("SELECT cdFornecedor FROM MovimentoCC_TCE where cdUnidadeGestora = " & rsDBAnoExercicio("cdUnidadeGestora").Value & " And cdFornecedor = " & PFornecedor, 0, glbDataBaseLOAODBC(ContadorAno), rs) Then
                            Exit Function
                        End If

                        If rs.RecordCount > 0 Then
                            rs.Close()
                            parAnoMovimento = ContadorAno + 2000
                            Return True
                        End If

                        rs.Close()

                        rsDBAnoExercicio.MoveNext()

                    Loop

                    rsDBAnoExercicio.Close()
                Else
                    If Not supConsultaSQL("SELECT cdFornecedor FROM MovimentoCC_TCE where cdUnidadeGestora = " & glbCdUgCriacao & " And cdFornecedor = " & PFornecedor, 0, glbDataBaseLOAODBC(ContadorAno), rs) Then
                        Exit Function
                    End If

                    If rs.RecordCount > 0 Then
                        rs.Close()
                        parAnoMovimento = ContadorAno + 2000
                        Return True
                    End If

                    rs.Close()
                End If
            End If
        Next ContadorAno

        ' Reached only when no searched year has a row for the supplier.
        Return False

    End Function
    ''' <summary>
    ''' Uses the same year filter and unit selection, but counts only SaldoFornecedor rows in which
    ''' at least one of the five amounts is nonzero. A supplier whose balances are all zero does not
    ''' block deletion here.
    ''' </summary>
    Private Function funIntegridadeSaldoFornecedor(ByVal PFornecedor As Integer, ByRef parAnoMovimento As Short) As Boolean


        Dim rsDBAnoExercicio As DAORecordset
        Dim rs As DAORecordset

        funIntegridadeSaldoFornecedor = False
        parAnoMovimento = 0

        For ContadorAno As Short = 0 To 99

            'NovaImplementação
            If glbErroBancoLOA(ContadorAno) = 0 And ((Year(glbDtMovimento) >= 2011 And ContadorAno >= 11) Or (Year(glbDtMovimento) < 2011 And ContadorAno = Right(CType(Year(glbDtMovimento), String), 2))) Then
                If glbTipoInstituicao = 1 Then
                    glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora "
                    glbSQL = glbSQL & "WHERE idFormaContabilizacao = 1"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rsDBAnoExercicio) Then
                        Exit For
                    End If

                    Do While Not rsDBAnoExercicio.EOF

                        glbSQL = "SELECT cdFornecedor FROM SaldoFornecedor"
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & rsDBAnoExercicio("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND cdFornecedor = " & (PFornecedor)
                        glbSQL = glbSQL & " AND (vlEmpenhado <> 0"
                        glbSQL = glbSQL & " OR vlLiquidado <> 0"
                        glbSQL = glbSQL & " OR vlPago <> 0"
                        glbSQL = glbSQL & " OR vlEmpenhadoExtra <> 0"
                        glbSQL = glbSQL & " OR vlPagoExtra <> 0)"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                            Exit For
                        End If

                        If rs.RecordCount > 0 Then
                            funIntegridadeSaldoFornecedor = True
                            rs.Close()
                            parAnoMovimento = ContadorAno + 2000
                            Exit For
                        End If

                        rs.Close()

                        rsDBAnoExercicio.MoveNext()

                    Loop

                    rsDBAnoExercicio.Close()

                Else
                    glbSQL = "SELECT cdFornecedor FROM SaldoFornecedor"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao
                    glbSQL = glbSQL & " AND cdFornecedor = " & (PFornecedor)
                    glbSQL = glbSQL & " AND (vlEmpenhado <> 0"
                    glbSQL = glbSQL & " OR vlLiquidado <> 0"
                    glbSQL = glbSQL & " OR vlPago <> 0"
                    glbSQL = glbSQL & " OR vlEmpenhadoExtra <> 0"
                    glbSQL = glbSQL & " OR vlPagoExtra <> 0)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseLOA(ContadorAno), glbDataBaseLOAODBC(ContadorAno), CType(2, TipoRecordset), glbPlataforma, rs) Then
                        Exit For
                    End If

                    If rs.RecordCount > 0 Then
                        funIntegridadeSaldoFornecedor = True
                        rs.Close()
                        parAnoMovimento = ContadorAno + 2000
                        Exit For
                    End If

                    rs.Close()

                End If

            End If

        Next ContadorAno

    End Function
    ''' <summary>
    ''' Opens the city picker. When a city is chosen, it fills the free-typed city and UF and sends
    ''' two Tab keystrokes to move focus onward. It returns False whether or not a city was chosen.
    ''' </summary>
    Private Function ConsultarCidade() As Boolean

        Dim cidade As MunicipioViewModel = CType(New MunicipioServico(False), IMunicipioServico).Consultar(True, glbDataBasePAODBC)

        If cidade IsNot Nothing Then
            glfmsknmCidadeLocalExtra.Text = cidade.Nome
            glfmskUFLocalExtra.Text = cidade.UnidadeFederacao
            Call modRotinas.SendKeys("{TAB}", False)
            Call modRotinas.SendKeys("{TAB}", False)
        End If

        Return False

    End Function
    Public Sub New()
        glfObjetosVinculados = New clsObjetosVinculados
        Class_Initialize_VB6()
    End Sub
End Class
