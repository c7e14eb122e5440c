' Looks up person data by CPF across several company databases at once. Each method builds one
' SELECT per TceSpEmpresaAgrupadaDTO, prefixes the tables with its NomeFisicoDb and dbo, joins the
' SELECTs with UNION, and runs the text on this DAO's connection. The first method returns the
' first matching PessoaModel. The other two read the first row of a DAORecordset into a string and
' fall back to a fixed value when no row is found. Because the CPF is placed in the SQL as a bare
' number, it is checked to be digits first.
Imports System.Collections.Generic
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary

Public Class PessoaDAO
    Inherits BaseDAO

#Region " Propriedades "


#End Region

#Region " Construtores "

    Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

#End Region

#Region " Métodos Públicos "

    Public Function ObterPeloCpfParaImportacaoBaixaLogica(cpf As String, empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO)) As Dominio.PessoaModel
        Try
            ' Dots and hyphens are removed, so a value typed as 123.456.789-09 becomes the 11
            ' digits checked below.
            cpf = cpf.Replace(".", String.Empty)
            cpf = cpf.Replace("-", String.Empty)

            If cpf.Length <> 11 Then
                Throw New Exception("O CPF deve conter 11 caracteres.")
            End If

            If Not cpf.All(AddressOf Char.IsDigit) Then
                Throw New Exception("O CPF deve conter apenas números.")
            End If

            Dim comando As String = ""

            Dim count As Integer = 1

            ' count lets UNION be written only between SELECTs. An empty empresasAgrupadas leaves
            ' comando empty.
            For Each empresaAgrupada As TceSpEmpresaAgrupadaDTO In empresasAgrupadas

                If count > 1 Then
                    comando = comando & " UNION "
                End If

                comando = comando & _
                "
select
    p.nmPessoa,
    p.cdPessoa,
    p.nrCpf,
    p.NrPis,
    p.DtNascimento,
    p.tpSexo
from " + empresaAgrupada.NomeFisicoDb + ".dbo.pessoa p
where p.NrCpf = " + cpf

                count = count + 1

            Next

            ' UNION merges identical rows found in several databases, and FirstOrDefault returns
            ' one row or Nothing.
            Return supEnumeraSQL(Of Dominio.PessoaModel)(comando, Import.MAXIMA, Conexao).FirstOrDefault


        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns cdTCE and dsNivel joined by ";". A person with no matching instruction event gives
    ''' "-1;" through the coalesce defaults, and a person not found gives an empty string.
    ''' </summary>
    Public Function ObterEscolaridadeParaImportacaoBaixaLogica(codigoPessoa As Decimal, cpf As String, empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO)) As String
        Try
            Dim resultado As DAORecordset = Nothing
            Dim comando As String = ""

            Dim count As Integer = 1

            ' Unlike the CPF lookup, no dots or hyphens are stripped here, so a formatted CPF is
            ' rejected.
            If cpf IsNot Nothing AndAlso Not cpf.All(AddressOf Char.IsDigit) Then
                Throw New Exception("O CPF deve conter apenas números.")
            End If

            For Each empresaAgrupada As TceSpEmpresaAgrupadaDTO In empresasAgrupadas

                If count > 1 Then
                    comando = comando & " UNION "
                End If

                ' Subquery K takes EventoFuncional rows with cdMatricula 0 and sqContrato 0 whose
                ' event is the company's CdEventoInstrucao. Its cdOcorrencia is then matched to
                ' cdGP in TCSPTipoEscolaridadeAUDESP.
                comando = comando &
                    "
SELECT
	coalesce(k.dsNivel , '' ) dsNivel
	,coalesce( TIPOESCOLARIDADETCE.cdTCE , - 1 ) cdTCE
FROM " + empresaAgrupada.NomeFisicoDb + ".dbo.PESSOA
	Left Join (Select 
                     EventoFuncional.cdPessoa
                    ,EventoFuncional.dtEventoOcorrencia
                    ,EventoFuncional.cdNivel
                    ,EventoOcorrencia.dsOcorrencia
                    ,EventoOcorrencia.cdEvento
                    ,EventoOcorrencia.cdOcorrencia
                    ,EVENTOOCORRENCIANIVEL.dsNivel
                    From " + empresaAgrupada.NomeFisicoDb + ".dbo.EventoFuncional
                    Inner Join " + empresaAgrupada.NomeFisicoDb + ".dbo.EventoOcorrencia ON (EventoFuncional.cdEvento = EventoOcorrencia.cdEvento
                                        and EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia)
                    Inner Join " + empresaAgrupada.NomeFisicoDb + ".dbo.Empresa ON (EventoOcorrencia.cdEvento = Empresa.CdEventoInstrucao)
                    Left Join " + empresaAgrupada.NomeFisicoDb + ".dbo.EventoOcorrenciaNivel ON (EventoFuncional.cdEvento = EventoOcorrenciaNivel.cdEvento
                                          And EventoFuncional.cdOcorrencia = EventoOcorrenciaNivel.cdOcorrencia
                                          And EventoFuncional.cdNivel = EventoOcorrenciaNivel.cdNivel)
                    Where EventoFuncional.cdMatricula = 0
                      and EventoFuncional.sqContrato = 0) AS K
            ON (Pessoa.cdPessoa = k.cdPessoa)
	Left Join " + empresaAgrupada.NomeFisicoDb + ".dbo.TCSPTipoEscolaridadeAUDESP TIPOESCOLARIDADETCE ON (k.cdocorrencia = TIPOESCOLARIDADETCE.cdGP)
WHERE PESSOA.cdPessoa = " & codigoPessoa & "
  and PESSOA.NRcPF = " & cpf & "
"

                count = count + 1

            Next


            ' supConsultaSQL signals failure by returning False, and the text in
            ' SULibrary.glbMensagemErroODBC is raised as the exception message.
            If Not supConsultaSQL(comando, Import.MAXIMA, Conexao, resultado) Then
                Throw New Exception(SULibrary.glbMensagemErroODBC)
            End If

            If Not resultado.EOF Then
                ' Only the first row is read, even when the UNION returns several.
                Return String.Join(";", resultado("cdTCE").Value, resultado("dsNivel").Value)
            Else
                Return String.Empty
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns InNacionalidadeBrasileira from the first row found across the databases, or "N" when
    ''' no database has the person.
    ''' </summary>
    Public Function NacionalidadeBrasileira(codigoPessoa As Decimal, cpf As String, empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO)) As String
        Try
            Dim resultado As DAORecordset = Nothing
            Dim comando As String = ""

            Dim count As Integer = 1

            If cpf IsNot Nothing AndAlso Not cpf.All(AddressOf Char.IsDigit) Then
                Throw New Exception("O CPF deve conter apenas números.")
            End If

            For Each empresaAgrupada As TceSpEmpresaAgrupadaDTO In empresasAgrupadas

                If count > 1 Then
                    comando = comando & " UNION "
                End If

                comando = comando &
                    "
SELECT 
	Nacionalidade.InNacionalidadeBrasileira
FROM " + empresaAgrupada.NomeFisicoDb + ".dbo.PESSOA
    Left Join " + empresaAgrupada.NomeFisicoDb + ".dbo.Nacionalidade on (Pessoa.cdNacionalidade = Nacionalidade.cdNacionalidade)
WHERE PESSOA.cdPessoa = " & codigoPessoa & "
  and PESSOA.nrCpf = " & cpf & "
"

                count = count + 1

            Next

            ' A failed query raises the text in glbMensagemErroODBC instead of returning "N".
            If Not supConsultaSQL(comando, Import.MAXIMA, Conexao, resultado) Then
                Throw New Exception(SULibrary.glbMensagemErroODBC)
            End If

            If Not resultado.EOF Then
                Return resultado("InNacionalidadeBrasileira").Value
            Else
                Return "N"
            End If

        Catch
            Throw
        End Try

    End Function

#End Region

End Class
