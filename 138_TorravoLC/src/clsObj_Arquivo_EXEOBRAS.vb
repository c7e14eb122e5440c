' Describes the records of the EXEOBRAS file. Nested classes derived from clsPC_ArqRegistro
' declare the columns of record types 10 and 20 as attributed properties, and a field-less type 99
' closes the file. Each record class reports its type code through RetornaDetalhamentoArquivo. Its
' methods marked PC_AttributeValidacao check the filled values; when a check fails, it adds an
' error occurrence to glfListaOcorrencias and returns False, with the error header taken from the
' Obras module held in SicomModulo. A shared query helper tells whether a work has responsible
' persons whose start falls on or before a reference month.
Imports System
Imports Torravo.LC.clsTceMg
Imports [AS].Comum
Imports SULibrary.clsSqlCmd
Imports System.Text
''' <summary>
''' Classe que reprsenta o arquivo EXEOBRAS_aaaamm.csv
''' </summary>
Public Class clsObj_Arquivo_EXEOBRAS
    Inherits clsPC_BaseArquivo

#Region "Construtores"
    Public Sub New()

    End Sub
#End Region

    ''' <summary>
    ''' Função utilizada em diveros detallhamentos 
    ''' </summary>
    Protected Shared Function ObraPossuiResponsaveis(ByVal codObra As Integer, ByVal anoReferencia As Short, ByVal mesReferencia As Short) As Boolean
        ' Counts the Responsavel_Obra rows joined to the Obra whose Codigo equals codObra, keeping
        ' only those whose start date, reduced to a year-month, is not after the reference month;
        ' the day of the month plays no part.
        Dim strSQL As StringBuilder = New StringBuilder
        strSQL.AppendLine("SELECT Count(*) As QtResponsaveis ")
        strSQL.AppendLine(" FROM ")
        strSQL.AppendLine(" Obra Inner Join Responsavel_Obra ON ")
        strSQL.AppendLine("   Obra.ID = Responsavel_Obra.ID_Obra ")
        strSQL.AppendLine(" WHERE ")
        strSQL.AppendLine("   Obra.Codigo = " & codObra & " And ")
        ' Turns Data_Inicio into an integer yyyymm by left-padding the year to four digits and the
        ' month to two with REPLICATE and concatenating them, e.g. 2021-03-15 gives '2021' + '03',
        ' cast to 202103.
        strSQL.AppendLine(" CAST(CAST(REPLICATE(0,(4 - LEN(YEAR(Responsavel_Obra.Data_Inicio)))) + CAST(YEAR(Responsavel_Obra.Data_Inicio) AS VARCHAR) AS VARCHAR(4)) + ")
        strSQL.AppendLine(" CAST(REPLICATE(0,(2 - LEN(MONTH(Responsavel_Obra.Data_Inicio)))) + CAST(MONTH(Responsavel_Obra.Data_Inicio) AS VARCHAR) AS VARCHAR(2)) AS INT) ")
        strSQL.AppendLine("    <= ")
        ' The reference side is appended in the same yyyymm shape without quotes, so it is
        ' compared as a number: year 2021 and month 5 give 202105, so the 202103 start above
        ' counts, while a start in June 2021 (202106) does not.
        strSQL.AppendLine(Format(anoReferencia, "0000") & Format(mesReferencia, "00"))


        ' True when at least one responsible matches; a work with no joined rows counts zero and
        ' gives False.
        Return clsSQL.LerValorAsInteger(strSQL.ToString()) > 0

    End Function

#Region "Nível do Arquivo 10"

    ''' <summary>
    ''' Type-10 record; the licitation fields contDecLicitacao, exercicioLicitacao,
    ''' nroProcessoLicitatorio, codUnidadeSubResp and nroLote are the only ones here whose attribute
    ''' carries a date argument.
    ''' </summary>
    Public Class Detalhamento_10
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeTexto(8, False)>
        Public Property codUnidadeSub As String

        <PC_AttributeTexto(14, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property nroContrato As String

        <PC_AttributeInteiro(4, False)>
        Public Property exercicioContrato As Short

        <PC_AttributeInteiro(1, False, , , "01/01/2022")>
        Public Property contDecLicitacao As Short

        <PC_AttributeInteiro(4, False, , , "01/01/2021")>
        Public Property exercicioLicitacao As Short

        <PC_AttributeTexto(12, True, enuFormataCampo.InsereZerosEsquerda, "01/01/2021")>
        Public Property nroProcessoLicitatorio As String

        <PC_AttributeTexto(8, False, , "01/01/2021")>
        Public Property codUnidadeSubResp As String

        <PC_AttributeInteiro(4, False, , , "01/01/2021")>
        Public Property nroLote As Short

        ''' <summary>
        ''' The validations below treat 0 as no linked work and a positive value as a linked one.
        ''' </summary>
        <PC_AttributeInteiro(20, False)>
        Public Property codObra As Integer

        <PC_AttributeTexto(1000, False)>
        Public Property Objeto As String

        <PC_AttributeTexto(200, False, enuFormataCampo.NaoRemoveCaracteresEspeciais)>
        Public Property linkObra As String

        ''' <summary>
        ''' Type code written for this record.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "10"
        End Function
        ''' <summary>
        ''' Builds the occurrence header from the process, managing unit, contract and work held by
        ''' the module; SicomModulo must hold a clsObj_Sicom_Modulo_Obras, or CType throws
        ''' InvalidCastException.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            Dim cmd As clsObj_Sicom_Modulo_Obras = CType(Me.SicomModulo, clsObj_Sicom_Modulo_Obras)
            Return RetornaMensagemPadraoOcorrenciaModuloObras(cmd.AnoProcesso,
                                                          cmd.NumeroProcesso,
                                                          cmd.CodigoUnidadeGestora,
                                                          cmd.AnoContrato,
                                                          cmd.NumeroContrato,
                                                          cmd.CodigoObra)
        End Function
        <PC_AttributeValidacao()>
        Public Function ValidaOrgaoUnidadeDepartamento() As Boolean
            ' Trim and Len both treat Nothing as empty, so a null, empty or blank codUnidadeSub
            ' fails the check.
            If Len(Trim(codUnidadeSub)) = 0 Then
                Dim msgErro As String = "Não há vinculação do Órgão, Unidade e Departamento com a Finalidade " & Me.SicomModulo.DescricaoFinalidade & _
                    ". Para preencher a informação, acesse a funcionalidade: Parâmetros/Adm.Suprimentos/Vinculação Órgão - Unidade - Departamento x Finalidade, " &
                    "disponível no IAMG."
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            Else
                Return True
            End If

        End Function
        <PC_AttributeValidacao()>
        Public Function ValidaVinculoProcessoComObraContrato() As Boolean
            ' Fails only when work, contract year and contract number are all zero; a zero-padded
            ' number such as '00000000000000' converts to 0 with CInt.
            If codObra = 0 And exercicioContrato = 0 And CInt(nroContrato) = 0 Then
                Dim msgErro As String = "O processo não está vinculado a nenhum cadastro de obra e contrato."
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            Else
                Return True
            End If
        End Function
        <PC_AttributeValidacao()>
        Public Function ValidaContratoParaObra() As Boolean
            ' Complements the check above: this one needs codObra > 0 while that one needs codObra
            ' = 0, so a record triggers at most one of the two.
            If codObra > 0 And exercicioContrato = 0 And CInt(nroContrato) = 0 Then
                Dim msgErro As String = "Não foi cadastrado contrato para a obra. Para cadastrar, acesse a funcionalidade: Instrumento Contratual/Contrato, no módulo processo do LC."
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            Else
                Return True
            End If
        End Function
    End Class
#End Region

#Region "Nível do Arquivo 20"

    ''' <summary>
    ''' Type-20 record; it shares most columns with type 10 but has exercicioProcesso, nroProcesso
    ''' and tipoProcesso in place of the licitation year, number and lot, and only contDecLicitacao
    ''' and nroProcesso carry a date argument.
    ''' </summary>
    Public Class Detalhamento_20
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeTexto(8, False)>
        Public Property codUnidadeSub As String

        <PC_AttributeTexto(14, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property nroContrato As String

        <PC_AttributeInteiro(4, False)>
        Public Property exercicioContrato As Short

        <PC_AttributeInteiro(1, False, , , "01/01/2022")>
        Public Property contDecLicitacao As Short

        <PC_AttributeInteiro(4, False)>
        Public Property exercicioProcesso As Short

        <PC_AttributeTexto(12, True, enuFormataCampo.InsereZerosEsquerda, "01/01/2021")>
        Public Property nroProcesso As String

        <PC_AttributeTexto(8, False)>
        Public Property codUnidadeSubResp As String

        <PC_AttributeInteiro(1, False)>
        Public Property tipoProcesso As Short

        <PC_AttributeInteiro(20, False)>
        Public Property codObra As Integer

        <PC_AttributeTexto(1000, False)>
        Public Property Objeto As String

        <PC_AttributeTexto(200, False, enuFormataCampo.NaoRemoveCaracteresEspeciais)>
        Public Property linkObra As String

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "20"
        End Function
        ''' <summary>
        ''' Same header as in Detalhamento_10, with the same requirement on the type held in
        ''' SicomModulo.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            Dim cmd As clsObj_Sicom_Modulo_Obras = CType(Me.SicomModulo, clsObj_Sicom_Modulo_Obras)
            Return RetornaMensagemPadraoOcorrenciaModuloObras(cmd.AnoProcesso,
                                                          cmd.NumeroProcesso,
                                                          cmd.CodigoUnidadeGestora,
                                                          cmd.AnoContrato,
                                                          cmd.NumeroContrato,
                                                          cmd.CodigoObra)
        End Function
        ''' <summary>
        ''' The three checks below repeat those of Detalhamento_10, applied to this record's own
        ''' values.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaOrgaoUnidadeDepartamento() As Boolean
            If Len(Trim(codUnidadeSub)) = 0 Then
                Dim msgErro As String = "Não há vinculação do Órgão, Unidade e Departamento com a Finalidade " & Me.SicomModulo.DescricaoFinalidade & _
                    ". Para preencher a informação, acesse a funcionalidade: Parâmetros/Adm.Suprimentos/Vinculação Órgão - Unidade - Departamento x Finalidade, " &
                    "disponível no IAMG."
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            Else
                Return True
            End If

        End Function
        <PC_AttributeValidacao()>
        Public Function ValidaVinculoProcessoComObraContrato() As Boolean
            If codObra = 0 And exercicioContrato = 0 And CInt(nroContrato) = 0 Then
                Dim msgErro As String = "O processo não está vinculado a nenhum cadastro de obra e contrato."
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            Else
                Return True
            End If
        End Function
        <PC_AttributeValidacao()>
        Public Function ValidaContratoParaObra() As Boolean
            If codObra > 0 And exercicioContrato = 0 And CInt(nroContrato) = 0 Then
                Dim msgErro As String = "Não foi cadastrado contrato para a obra. Para cadastrar, acesse a funcionalidade: Instrumento Contratual/Contrato, no módulo processo do LC."
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            Else
                Return True
            End If
        End Function

    End Class
#End Region

#Region "Nível do Arquivo 99"
    ''' <summary>
    ''' Classe que representa a tabela 99 - Trailler do Arquivo EXEOBRAS.
    ''' </summary>
    Public Class Detalhamento_99
        Inherits clsPC_ArqRegistro

        ''' <summary>
        ''' Trailer record: it has no columns and only supplies its type code.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "99"
        End Function
    End Class
#End Region

End Class
