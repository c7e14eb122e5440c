''' <summary>
''' Keys, positions, byte counts and flags are Strings, so convert inPosicaoInicial and
''' inQtdadeBytes to numbers before using them as offsets.
''' </summary>
Public Structure glbCamposTabela
    Dim inChave As String
    Dim chPrimaria As String
    Dim chUnica As String
    Dim cdCampo As Short
    Dim nmCampoTraduzido As String
    Dim nmCampo As String
    Dim tpCampo As Short
    Dim vlTamanhoCampo As Short
    Dim nrCampoIntegracao As String
    Dim inPosicaoInicial As String
    Dim inQtdadeBytes As String
    Dim inExportar As String
    Dim dsConteudoCampo As String
    Dim dsConteudoInformado As String
    Dim nrTamanhoCampo As Short
    Dim dsArgumento As String
End Structure
''' <summary>
''' tpCampo is a String here but a Short in glbCamposTabela, so moving a field type between the two
''' needs a conversion.
''' </summary>
Public Structure glbBoletim
    Dim nmTabela As String         'Estando disponível da tabela Tabela Visibilidade Tabela
    Dim nmCampo As String            'Estando disponível no campo Tabela_Visibilidade Campo
    Dim nrCampoBoletim As Short   'Estando disponível no campo Tabela_Visibilidade Ordem
    Dim nrChaveEstrangeira As Short       'Estando disponível no campo Tabela_Visibilidade Sequencia
    Dim dsLabelTela As String     'Estando disponível do Campo Apelido
    Dim tpCampo As String            'Estando disponível no campo Campos Tabela Tipo Campo
    Dim vlTamanhoCampo As Short 'Estando disponível no campo Campos Tabela Tamanho
    Dim vlDecimaisCampo As Short      'Estando disponível no campo Campos Tabela Decimais
    Dim idConsistencia As String      'Estando disponível no campo Tabela_Visibilidade Consistencia
    Dim dsIdentificacaoCampo As String            'Estando disponível no campo Campos Tabela Identificação
    Dim idRepeticao As String     'Se o campo será repetido para mais de um registro
    Dim nrTabelaVariavel As Integer 'Nr da tabela que terá linhas repetidas
End Structure
''' <summary>
''' nrCampoBoletim is a String here but a Short in glbBoletim. dsConteudo is an Object and may hold
''' Nothing or any type.
''' </summary>
Public Structure glbAlteracaoProgramada
    Dim nmTabela As String
    Dim nrCampoBoletim As String
    Dim nrChaveEstrangeira As Short
    Dim dsLabelTela As String
    Dim tpCampo As String
    Dim vlTamanhoCampo As Short
    Dim vlDecimaisCampo As Short
    Dim idConsistencia As String
    Dim dsIdentificacaoCampo As String
    Dim dsConteudo As Object
End Structure
Public Structure glbCamposTabela2
    Dim nmcampo2 As String 'Nome do Campo
    Dim tpcampo2 As Short    'Tipo do Campo
    Dim nrcampoIntegracao2 As String 'Nr Integracao Interface para Codigo do Parâmetro ( I.E R00 ISS - Arrecadacao)
End Structure
''' <summary>
''' Shares its first three fields with glbCamposTabela2, but the two are separate types with no
''' conversion between them.
''' </summary>
Public Structure glbCamposTabela2Rotinas
    Dim nmcampo2 As String 'Nome do Campo
    Dim tpcampo2 As Short    'Tipo do Campo
    Dim nrcampoIntegracao2 As String 'Nr Integracao Interface para Codigo do Parâmetro ( I.E R00 ISS - Arrecadacao)
    Dim dsConteudoInformado2 As String
    Dim sqCampo2 As String
    Dim inAviso2 As String
End Structure
Public Structure glbCamposTabelaRotinas
    Dim cdCampo As Short 'Codigo do Campo
    Dim nmCampoTraduzido As String   'Nome da Interface
    Dim nmCampo As String 'Nome do Campo
    Dim tpCampo As Short    'Tipo do Campo
    Dim nrCampoIntegracao As String 'Nr Integracao Interface para Codigo do Parâmetro ( I.E R00 ISS - Arrecadacao)
    Dim inPosicaoInicial As String   'Posicao Inicial Integracao I.E para Leitura de arquivos .Txt
    Dim inQtdadeBytes As String   'N de bytes Integracao I.E para Leitura de arquivos .Txt
    Dim dsConteudoCampo As String 'Conteudo do Campo
    Dim dsConteudoInformado As String 'Conteudo informado pelo usuário
    Dim dsMascara As String 'Mascara do Campo
    Dim sqClassificacao As Short
    Dim inAviso As String 'Se é Sim ou não a indicação de Aviso para Integração do Parâmetro (S para aviso, N para não
End Structure
