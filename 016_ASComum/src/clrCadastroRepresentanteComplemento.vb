Imports SULibrary
Imports SUControls
Imports VBLibrary

''' <summary>
''' The representative form's start, its person-kind choice, its street look-up and the helpers
''' the other parts of the controller call: the next free code and contact sequence, the
''' position of the chosen street segment, the field that follows the identity, and clearing the
''' fields.
''' </summary>
Partial Public Class clrCadastroRepresentante

    Public Sub Form_Load()
        Try
            Call subInicializaForm(Me.Form)

            ' The person kinds, by the code FORNECEDOR and Representante keep.
            cboinPessoaFisicaJuridica.Clear()
            For Each tipo In {New KeyValuePair(Of String, Short)("Física", enuPessoaFisicaJuridica.Fisica),
                              New KeyValuePair(Of String, Short)("Jurídica", enuPessoaFisicaJuridica.Juridica),
                              New KeyValuePair(Of String, Short)("Estrangeiro Física", enuPessoaFisicaJuridica.Estrangeiro_Fisica),
                              New KeyValuePair(Of String, Short)("Estrangeiro Jurídica", enuPessoaFisicaJuridica.Estrangeiro_Juridica)}
                cboinPessoaFisicaJuridica.AddItem(tipo.Key)
                cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.NewIndex) = tipo.Value
            Next

            ' The contact types offered in the first column of the contacts grid.
            Using queQuery As New clsQuery("", Nothing)
                queQuery.Append("SELECT cdTipoContato, dsTipoContato FROM TipoContato ORDER BY cdTipoContato")
                queQuery.Open("", -1)
                Dim indice = 0
                Do While Not queQuery.EOF
                    indice += 1
                    trgContato.Column(1).VListData(indice) = queQuery("cdTipoContato").AsString
                    trgContato.Column(1).VListText(indice) = queQuery("dsTipoContato").AsString
                    queQuery.MoveNext()
                Loop
                trgContato.Column(1).VListCount = indice
            End Using

            glfmask = mskcdRepresentante.Mask
            sbbButtonBar_Limpa()

            ' Opened to take a representative for a supplier's accreditation: that code comes in.
            If glfCdRepresentanteCredenciamento IsNot Nothing AndAlso Val(glfCdRepresentanteCredenciamento) > 0 Then
                mskcdRepresentante.Text = CStr(glfCdRepresentanteCredenciamento)
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>The document field follows the person kind: CPF for a natural person, CNPJ for a
    ''' company, the foreign document for a foreigner.</summary>
    Public Sub cboinPessoaFisicaJuridica_Click()
        Try
            If cboinPessoaFisicaJuridica.ListIndex < 0 Then Exit Sub
            Dim tipo = CShort(cboinPessoaFisicaJuridica.ItemData(cboinPessoaFisicaJuridica.ListIndex))
            Dim estrangeiro = (tipo = enuPessoaFisicaJuridica.Estrangeiro_Fisica OrElse tipo = enuPessoaFisicaJuridica.Estrangeiro_Juridica)
            mskNrCPF.Visible = (tipo = enuPessoaFisicaJuridica.Fisica)
            mskNrCNPJ.Visible = (tipo = enuPessoaFisicaJuridica.Juridica)
            msknrDocumentoEstrangeiro.Visible = estrangeiro
            If Not mskNrCPF.Visible Then mskNrCPF.Clear()
            If Not mskNrCNPJ.Visible Then mskNrCNPJ.Clear()
            If Not estrangeiro Then msknrDocumentoEstrangeiro.Clear()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>The streets of the chosen municipality; the one picked goes to the street code.</summary>
    Public Sub mskcdLogradouro_ButtonClick()
        Try
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub
            If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

            glbSQL = "SELECT cdLogradouro, naLogradouro FROM Logradouro WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
            glbSQL = glbSQL & " ORDER BY naLogradouro"
            glbMensagemConsulta = "Não há Logradouros cadastrados para este Município!"

            funConsultaTabela(HLP_LOGRADOURO, "", False)

            If glbItemSelect <> "" Then
                mskcdLogradouro.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub trgFornecedorRepresentante_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)
        ' The name and the document show in full; the other columns need no tooltip.
        Select Case col
            Case 2
                Value = ColumnText
            Case 3
                Value = glfFornecedorRep(Row).nmFornecedor
        End Select
    End Sub

    ''' <summary>The lowest representative code not in use (1 to 99999); 100000 when none is left.</summary>
    Private Function funProcuraProximoDisponivel() As Integer
        Using queQuery As New clsQuery("", Nothing)
            queQuery.Append("SELECT cdRepresentante FROM Representante WHERE cdRepresentante BETWEEN 1 AND 99999 ORDER BY cdRepresentante")
            queQuery.Open("", -1)
            Dim esperado = 1
            Do While Not queQuery.EOF
                Dim codigo = queQuery("cdRepresentante").AsInteger
                If codigo > esperado Then Exit Do
                If codigo = esperado Then esperado += 1
                queQuery.MoveNext()
            Loop
            Return esperado
        End Using
    End Function

    ''' <summary>The next contact sequence of the representative (its highest plus one; "1" for the first).</summary>
    Private Function funProcuraNrSequencia(ByVal parCdRepresentante As String) As String
        Using queQuery As New clsQuery("", Nothing)
            queQuery.Append("SELECT MAX(nrSequencia) AS nrProximaSequencia FROM ContatosRepresentante WHERE cdRepresentante = {0}", Val(parCdRepresentante))
            queQuery.Open("", -1)
            If Not queQuery.HasRecords OrElse queQuery("nrProximaSequencia").Null Then Return "1"
            Return CStr(queQuery("nrProximaSequencia").AsInteger + 1)
        End Using
    End Function

    ''' <summary>Shows the chosen street segment's description, district and postal code.</summary>
    Private Sub subCarregaPosicaoLogradouro()
        glbSQL = "SELECT PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, Bairro.nmBairro"
        glbSQL = glbSQL & " FROM PosicaoLogradouro LEFT JOIN Bairro"
        glbSQL = glbSQL & "   ON Bairro.cdPais = PosicaoLogradouro.cdPais AND Bairro.cdUF = PosicaoLogradouro.cdUF"
        glbSQL = glbSQL & "  AND Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio AND Bairro.cdBairro = PosicaoLogradouro.cdBairro"
        glbSQL = glbSQL & " WHERE PosicaoLogradouro.cdPais = " & Val(mskcdPais.Text)
        glbSQL = glbSQL & "   AND PosicaoLogradouro.cdUF = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & "   AND PosicaoLogradouro.cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & "   AND PosicaoLogradouro.cdLogradouro = " & Val(mskcdLogradouro.Text)
        glbSQL = glbSQL & "   AND PosicaoLogradouro.nrSegmento = " & Val(msknrSegmento.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpPosicaoLogradouro) Then Exit Sub
        If snpPosicaoLogradouro.EOF Then
            supSMsgBox("Segmento não cadastrado para este logradouro.", vbExclamation)
            lbldsSegmento.Caption = ""
            lblnmBairro.Caption = ""
            lblCep.Caption = ""
            supVoltaCampoComSSTab(tabPrincipal, msknrSegmento, 1)
        Else
            lbldsSegmento.Caption = snpPosicaoLogradouro("dsSegmento").Value & ""
            lblnmBairro.Caption = snpPosicaoLogradouro("nmBairro").Value & ""
            lblCep.Caption = snpPosicaoLogradouro("cdCEP").Value & ""
        End If
        snpPosicaoLogradouro.Close()
    End Sub

    ''' <summary>After the identity the focus goes to the foreign document when it is shown, else to the job title.</summary>
    Private Sub subPosicionaCampoCargo()
        If msknrDocumentoEstrangeiro.Visible AndAlso msknrDocumentoEstrangeiro.Enabled Then
            supVoltaCampoComSSTab(tabPrincipal, msknrDocumentoEstrangeiro, 0)
        Else
            supVoltaCampoComSSTab(tabPrincipal, mskdsCargo, 0)
        End If
    End Sub

    ''' <summary>True when the user is moving on through the form (Tab, Enter, a click further on),
    ''' not back to an earlier field or onto the button bar.</summary>
    Private Function IndoFrente(ByVal parCampo As ISUControl) As Boolean
        Dim campo = TryCast(parCampo, System.Windows.Forms.Control)
        Dim destino = TryCast(Me.Form.ActiveControl6, System.Windows.Forms.Control)
        If campo Is Nothing OrElse destino Is Nothing OrElse destino Is campo Then Return True
        If destino Is sbbButtonBar Then Return False
        If destino.Parent Is campo.Parent Then Return destino.TabIndex > campo.TabIndex
        Return True
    End Function

    ''' <summary>Empties the representative's fields (identity, address, captions) and opens the code again.</summary>
    Private Sub subLimpaForm()
        For Each campo In New ISUMask() {mskcdRepresentante, txtnmRepresentante, mskNrCPF, mskNrCNPJ, msknrDocumentoEstrangeiro, msknrIdentidade,
                                        mskdsCargo, mskValidaCPFCNPJ, mskcdPais, mskcdUF, mskcdMunicipio, mskcdLogradouro, msknrSegmento,
                                        msknrImovel, txtdsComplementoLogradouro, mskcdCepExtra, mskdsLogradouroExtra, mskdsBairroExtra, msknrImovelExtra}
            campo.Clear()
            campo.Description = ""
            campo.Enabled = True
        Next
        lbldsSegmento.Caption = ""
        lblnmBairro.Caption = ""
        lblCep.Caption = ""
        cboinPessoaFisicaJuridica.ListIndex = -1
        panLogradouro.Visible = True
        panLogradouro.Enabled = True
        panLocalExtra.Visible = False
        panLocalExtra.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub

End Class
