''' <summary>
''' Identifies one record of a commitment for a fiscal and accounting period. The parameterless
''' constructor builds an empty instance. The parameterized one first copies every argument into the
''' properties. It then asks RegistroEsfingeDAO for the ID using only the subject, unit, sequence,
''' legal basis, empenho number and emission year. The subempenho sequence and the fiscal and
''' accounting periods are stored but play no part in finding the ID.
''' </summary>
Public Class RegistroEsfingeDTO

    Public Property ID() As Double
    Public Property ID_FENRETEC_ASSUNTO() As Integer
    Public Property CODIGO_UNIDADE_GESTORA() As Integer
    Public Property NUMERO_SEQUENCIA() As Nullable(Of Integer)
    Public Property ID_FUNDAMENTO_LEGAL() As Nullable(Of Integer)
    Public Property NR_EMPENHO() As String
    Public Property ANO_EMISSAO() As Nullable(Of Integer)
    Public Property NUMERO_SEQUENCIA_SUBEMPENHO() As Nullable(Of Integer)
    Public Property ANO_GESTAOFISCAL() As Integer
    Public Property BIMESTRE_GESTAOFISCAL() As Integer
    Public Property ANO_REGISTRO_CONTABIL() As Integer
    Public Property MES_REGISTRO_CONTABIL() As Integer

    ''' <summary>
    ''' Runs no lookup, so ID stays 0 and the nullable properties stay Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The subempenho sequence arrives as a plain Integer, so after this constructor
    ''' NUMERO_SEQUENCIA_SUBEMPENHO always has a value.
    ''' </summary>
    Public Sub New(iD_FENRETEC_ASSUNTO As Integer, cODIGO_UNIDADE_GESTORA As Integer, nUMERO_SEQUENCIA As Integer?, iD_FUNDAMENTO_LEGAL As Integer?,
                   NR_EMPENHO As String, ANO_EMISSAO As Integer?, NUMERO_SEQUENCIA_SUBEMPENHO As Integer,
                   ANO_GESTAOFISCAL As Integer, BIMESTRE_GESTAOFISCAL As Integer, ANO_REGISTRO_CONTABIL As Integer, MES_REGISTRO_CONTABIL As Integer, parDatabaseIA As VBLibrary.DAODatabase)

        Dim dao As RegistroEsfingeDAO = New RegistroEsfingeDAO()

        Me.ID_FENRETEC_ASSUNTO = iD_FENRETEC_ASSUNTO
        Me.CODIGO_UNIDADE_GESTORA = cODIGO_UNIDADE_GESTORA
        Me.NUMERO_SEQUENCIA = nUMERO_SEQUENCIA
        Me.ID_FUNDAMENTO_LEGAL = iD_FUNDAMENTO_LEGAL
        Me.NR_EMPENHO = NR_EMPENHO
        Me.ANO_EMISSAO = ANO_EMISSAO
        Me.NUMERO_SEQUENCIA_SUBEMPENHO = NUMERO_SEQUENCIA_SUBEMPENHO
        Me.ANO_GESTAOFISCAL = ANO_GESTAOFISCAL
        Me.BIMESTRE_GESTAOFISCAL = BIMESTRE_GESTAOFISCAL
        Me.ANO_REGISTRO_CONTABIL = ANO_REGISTRO_CONTABIL
        Me.MES_REGISTRO_CONTABIL = MES_REGISTRO_CONTABIL

        ' nUMERO_SEQUENCIA, iD_FUNDAMENTO_LEGAL and ANO_EMISSAO must have values here, or reading
        ' .Value throws InvalidOperationException.
        Me.ID = dao.RetornaIDPopulaDTO(iD_FENRETEC_ASSUNTO, cODIGO_UNIDADE_GESTORA, nUMERO_SEQUENCIA.Value, iD_FUNDAMENTO_LEGAL.Value, NR_EMPENHO, ANO_EMISSAO.Value, parDatabaseIA)

    End Sub

End Class
