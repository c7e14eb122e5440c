' Declares shared data shapes: an enum of record kinds and plain structures describing form
' fields, including each field's definition, screen position, current and previous values, access
' level, export selection criteria and per-kind field counts. Nothing here holds logic. Option
' Strict Off lets the Object members take values of any type, with implicit conversions.
Option Strict Off
Option Explicit On

Public Enum enuTipoCadastro
    qualquer = 0
    pessoa = 1
    funcionario = 2
End Enum
Friend Structure glbBoletimFicha
    Dim nrPosTabBoletim As Short
    Dim dsCodigo As String
    Dim dsLabelTela As String
    ''' <summary>
    ''' Object so one slot can carry text, numbers or dates, whatever the field's type.
    ''' </summary>
    Dim dsConteudoAtual As Object
End Structure
Friend Structure glbBoletimVar
    Dim cdTipoCadastro As Short 'K
    Dim nrCampoBoletim As Short 'nr_campo_cadastro
    Dim nrSequenciaBoletim As Short 'K Nr_Sequencia
    Dim idFixoVariavel As String  'fixo/variavel
    Dim cdCampoFixo As Short  'cd_campo_fixo
    Dim dsLabelTela As String  'ds_label_tela
    Dim dsLabelRelatorio As String 'ds_label_relatorio
    Dim tpCampo As String   'tp_campo
    Dim vlTamanhoCampo As Short  'vl_tamanho_campo
    Dim vlDecimaisCampo As Short 'vl_decimais_campo
    Dim idObrigatorio As String  'S/N
    Dim idConsistencia As String  'S/N
    Dim idLog As String 'S/N
    Dim vlMinimo As Double
    Dim vlMaximo As Double
    ''' <summary>
    ''' nrCampoAmarrado, vlCampoAmarrado and cdTipoCadastroAmarrado together point at another field
    ''' and a value for it.
    ''' </summary>
    Dim nrCampoAmarrado As Short
    Dim vlCampoAmarrado As String
    Dim cdTipoCadastroAmarrado As Short
    Dim nrFicha As Short
    Dim nrPosFicha As Short
    Dim dsMsgRodape As String 'SUI-Messages
    Dim nmTabela As String 'Tabela do banco de dados
    Dim dsIdentificacaoCampo As String
    Dim dsIdentificacaoCampoCP As String
    Dim dsConteudoAtual As Object
    Dim dsConteudoAnterior As Object 'Agora tem que ser um object por causa da consistência
End Structure
Friend Structure glbCampoBoletim
    Dim cdTipoCadastro As Short
    Dim nrCampoBoletim As Short
    Dim nmCampoBoletim As String
    Dim inAcesso As Short
End Structure
Friend Structure glbSelecaoExportacao
    Dim nmCampoTraduzido As String
    Dim nmCampo As String
    Dim tpCampo As String
    Dim vlTamanhoCampo As Short
    Dim vlDecimaisCampo As Short
    Dim dsArgumento As String
    Dim DsConteudo As Object
    Dim dsCondicao As String
End Structure
Friend Structure glbTipoCadastroSelecao
    Dim cdTipoCadastro As Short
    Dim nmTipoCadastro As String
    ''' <summary>
    ''' A String here, while glbCampoBoletim.inAcesso is a Short, so copying between them relies on
    ''' implicit conversion.
    ''' </summary>
    Dim inAcesso As String
    Dim qtCampoBoletim As Short
End Structure
