' Expands a stored free-text description into printable form rows. MontaDiscriminacoes reads the
' description for the movement currently under snpMovimento from MovimentoNota. It then walks the
' form layout in snpConfiguracaoFormulario, and for each layout entry of field 353 it cuts the
' text into fixed-width slices and inserts one NotaAImprimir row per slice on consecutive lines.
' It relies on module-level state: the current row of snpMovimento, glbSequenciaNota, and
' locComprimentoLinha, locSequenciaGuia and locDtPedido, all of which must be set before the call.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

Partial Public Module modImpNota

#Region "Funcoes Utilizadas nas Includes"

    ''' <summary>
    ''' Returns True when there is nothing to print or every slice was inserted, and False when a
    ''' query fails; parNrLinhasItens caps how many lines each layout entry may take.
    ''' </summary>
    Private Function MontaDiscriminacoes(ByVal parNrLinhasItens As Short) As Boolean

        'DECLARAO DE VARIVEIS
        Dim Rst As DAORecordset 'RECORDSET PARA ACESSO A TABELAS
        Dim locConteudo As Object    'VARIVEL QUE ARMAZENA A DISCRIMINACAO
        'FIM DA DECLARACAO DE VARIVEIS

        'INICIALIZACAO DE VARIVEIS
        locConteudo = ""

        ' Form 5 and field 353 select the stored description for this movement, and only the first
        ' matching row is read.
        glbSQL = "Select * From MovimentoNota"
        glbSQL &= " Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value
        glbSQL &= " And nrSequencia = " & snpMovimento("nrSequencia").Value
        glbSQL &= " And idFormularioGerador = " & 5
        glbSQL &= " And cdCampoGerador = " & 353
        'ESTA CONDIO E UNICA PARA A REINF

        If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, Rst) Then Exit Function
        If Not Rst.EOF Then locConteudo = Rst("dsConteudo").Value
        Rst.Close()

        ' An empty or absent description inserts nothing and still counts as success.
        If locConteudo = "" Then
            'NO HC DISCRIMINACAO
            'MONTAR A DISCRIMINACAO PADRA
            MontaDiscriminacoes = True
            Exit Function
        End If

        ' The layout recordset is read from its current position without being rewound, and it is
        ' left at EOF afterwards, so a later caller must reposition it.
        Do While (Not snpConfiguracaoFormulario.EOF)
            If snpConfiguracaoFormulario("cdCampoGerador").Value = 353 Then 'DISCRIMINACAO - Processo Licitatirio
                'MONTAR A DISCRIMINACAO DA LINHA PELO TAMANHO MAXIMO
                For locContador = 1 To parNrLinhasItens

                    ' A blank first slice, together with the text right after it, means there is
                    ' nothing to print, so no rows are written.
                    If locContador = 1 Then
                        'INCLUSAO DESTA VALIDACAO PARA EVITAR DISCRIMINACOES NULL (SO SE APLICA A EMPENHOS ESTORNO)
                        If ((Trim$(Mid$(locConteudo, 1, locComprimentoLinha)) = "") And (Trim$(Mid$(locConteudo, locComprimentoLinha + 1, VB6Methods.Len6(locComprimentoLinha))) = "")) Then Exit For
                    Else
                        ' A later slice ends the loop only when it is blank and the remaining text
                        ' from its start is blank too, so blank gaps inside the text are kept as
                        ' empty lines.
                        If Trim$(Mid$(locConteudo, locComprimentoLinha * (locContador - 1) + 1, locComprimentoLinha)) = "" AndAlso locComprimentoLinha * (locContador - 1) + 1 < VB6Methods.Len6(locConteudo) AndAlso Trim$(Mid$(locConteudo, locComprimentoLinha * (locContador - 1) + 1, VB6Methods.Len6(locConteudo) - (locComprimentoLinha * (locContador - 1) + 1))) = "" Then Exit For
                    End If

                    'INSERIR O REGISTRO NO FINANCEIRO
                    glbSQL = "INSERT INTO NotaAImprimir ("
                    glbSQL &= "idFormularioGerador, "
                    glbSQL &= "cdUnidadeGestora, "
                    glbSQL &= "dtAnoEmissao, "
                    glbSQL &= "nrEmpenho, "
                    glbSQL &= "nrSequenciaSubempenho, "
                    glbSQL &= "NRLINHACAMPOGERADOR, "
                    glbSQL &= "nrPaginaCampoGerador, "
                    glbSQL &= "nrViaCampoGerador, "
                    glbSQL &= "NRcolunaCAMPOGERADOR, "
                    glbSQL &= "cdCampoGerador, "
                    glbSQL &= "nrSequencia, "
                    glbSQL &= "idCampoGerador, "
                    glbSQL &= "NRTAMANHOCAMPO, "
                    glbSQL &= "nrDecimaisCampo, "
                    glbSQL &= "idMascaraCampo, "
                    glbSQL &= "idNegrito, "
                    glbSQL &= "ALINHAMENTO, "
                    glbSQL &= "dtPedido, "
                    glbSQL &= "vlCampo, "
                    glbSQL &= "dtCampo, "
                    glbSQL &= "dsConstante, "
                    glbSQL &= "idSistemaOrigem"
                    glbSQL &= ") VALUES ("
                    glbSQL &= 5
                    glbSQL &= ", " & snpMovimento("cdUnidadeGestora").Value
                    glbSQL &= ", " & 0  'DATA DEVE IR NO CAMPO DT GERADOR E CONFIG DEVE FICAR COM O CAMPO VAZIO
                    glbSQL &= ", """ & locSequenciaGuia & """"
                    'nrSequenciaSubempenho=0
                    glbSQL &= ", " & 0
                    glbSQL &= ", " & snpConfiguracaoFormulario("NRLINHACAMPOGERADOR").Value + (locContador - 1)
                    'nrPaginaCampoGerador=1
                    glbSQL &= ", 1"
                    ' The via number is appended to the digit 1 as text, so a configured via of 2
                    ' is written as 12.
                    glbSQL &= ", " & 1 & snpConfiguracaoFormulario("nrViaCampoGerador").Value
                    glbSQL &= ", " & snpConfiguracaoFormulario("NRcolunaCAMPOGERADOR").Value
                    glbSQL &= ", " & snpConfiguracaoFormulario("cdCampoGerador").Value
                    'nrSequencia=nrSequenciaMaster
                    glbSQL &= ", " & glbSequenciaNota
                    glbSQL &= ", " & snpConfiguracaoFormulario("idCampoGerador").Value
                    glbSQL &= ", " & snpConfiguracaoFormulario("nrTamanhoCampo").Value
                    glbSQL &= ", " & snpConfiguracaoFormulario("nrDecimaisCampo").Value
                    glbSQL &= ", " & snpConfiguracaoFormulario("idMascaraCampo").Value
                    glbSQL &= ", " & snpConfiguracaoFormulario("idNegrito").Value
                    '1-centralizado, 2- esquerda, 3-direita
                    glbSQL &= ", '" & snpConfiguracaoFormulario("Alinhamento").Value & "'"
                    ' The order date is written as a #mm/dd/yyyy# date literal.
                    glbSQL &= ", #" & VB6Methods.Format6(locDtPedido, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= ", " & 0
                    glbSQL &= ", " & "Null"
                    If locContador = 1 Then
                        glbSQL &= ", """ & supDuplicaAspas(RTrim$(Mid$(locConteudo, 1, locComprimentoLinha))) & """"
                    Else
                        ' Slice n starts at width*(n-1)+1, so with a width of 60, slice 3 covers
                        ' characters 121 to 180; trailing spaces are dropped and the text is
                        ' passed through supDuplicaAspas before being wrapped in double quotes.
                        glbSQL &= ", """ & supDuplicaAspas(RTrim$(Mid$(locConteudo, locComprimentoLinha * (locContador - 1) + 1, locComprimentoLinha))) & """"
                    End If
                    ' An origin of NaoInformado is recorded as Orcamento.
                    glbSQL &= ", " & If(glfSistemaOrigem = enumSistemaOrigem.NaoInformado, enumSistemaOrigem.Orcamento, glfSistemaOrigem)
                    glbSQL &= ")"

                    ' On a failed insert the function returns False at once, and rows inserted
                    ' before it are not removed here.
                    If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ExecuteOnly, glbPlataforma) Then MontaDiscriminacoes = False : Exit Function
                Next

                ' Both branches advance the cursor, so the loop always moves toward EOF.
                snpConfiguracaoFormulario.MoveNext()
            Else
                snpConfiguracaoFormulario.MoveNext()
            End If
        Loop

        MontaDiscriminacoes = True
        Exit Function

    End Function
#End Region
End Module
