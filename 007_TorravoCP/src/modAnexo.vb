' Holds the section codes, shared database handles, code ranges and module-wide state used when
' processing annexes, plus helpers that save a binary field from a query to a disk file, extract a
' zip archive, read a cell's stored content or an annex's explanatory note, build parenthesised
' code lists for SQL IN filters from group tables, and adjust level filters to the accounting
' mask. Most lookups write their SQL into the shared glbSQL and read through glbSnapShot or a
' local recordset, so calling them overwrites whatever glbSQL held before. Lookups return an empty
' string when no row matches.
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.vb6FileSystem
Imports VBLibrary.VB6.Constants
Imports System.Linq
Imports System.Reflection

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Globalization.CharUnicodeInfo
Imports System.Windows.Forms


Partial Public Module modAnexo

    ''' <summary>
    ''' Top-level section codes are single digits; each sub-code repeats its parent code followed by
    ''' a two-digit item, so "1.01" to "1.05" fall under "1" and "2.01" to "2.03" under "2".
    ''' </summary>
    Public Const locOrigem As String = "1"
    Public Const locOrigemReceita As String = "1.01"
    Public Const locOrigemDespesa As String = "1.02"
    Public Const locOrigemContabilidade As String = "1.03"
    Public Const locOrigemRestos As String = "1.04"
    Public Const locOrigemSQL As String = "1.05"

    Public Const locNiveis As String = "2"
    Public Const locNiveisReceita As String = "2.01"
    Public Const locNiveisDespesa As String = "2.02"
    Public Const locNiveisContabilidade As String = "2.03"

    Public Const locDestino As String = "3"
    Public Const locRegra As String = "4"
    Public Const locSistema As String = "9.00"


    Public glbSistemaAtual As String = ""
    Private glfMascaraContabil As String = ""
    Private glfLIKE As String = ""

    Public glbDataBaseSistema As DAODatabase
    Public glbDataBaseParametros As DAODatabase
    Public glbPlataformaSistema As Short
    Public glbcdTipoUsuario As enuTipoUsuario
    Public glbcdAnexo As Double
    ''' <summary>
    ''' Declared without a type, so it is an Object and can hold any kind of value.
    ''' </summary>
    Public glbParametroAnexo
    Public glbDtVigencia As Date
    Private glfIdExisteBaseAnoAnterior As Boolean

    Public glbCamposSistema As typCamposSistema

    Public Const VERSAO_BASE_INTEGRACAO As Short = 1

    ''' <summary>
    ''' Standard code range runs from 100000 to 999999; rule codes use the narrower 1000 to 9999,
    ''' which fits in Short.
    ''' </summary>
    Public Const FAIXA_CODIGO_PADRAO As Integer = 100000
    Public Const FAIXA_CODIGO_PADRAO_FIM As Integer = 999999

    Public Const FAIXA_CODIGO_PADRAO_REGRA As Short = 1000
    Public Const FAIXA_CODIGO_PADRAO_REGRA_FIM As Short = 9999

    ''' <summary>
    ''' Kept as Integer because 50000 exceeds the Short maximum of 32767.
    ''' </summary>
    Public Const FAIXA_INICIAL_CODIGO_REGRA As Integer = 50000

    Public Const OPERACAO_SOMA As Short = 1
    Public Const OPERACAO_SUBTRACAO As Short = 2

    Public Const NATUREZA_DEBITO As String = "D"
    Public Const NATUREZA_CREDITO As String = "C"

    Private Const INDICA_ANO_ANTERIOR As Short = 2

    Public glbNivelLicenca As Short
    Private glfCamposAtualizacao() As typCamposAtualizacao
    Private locVerificaMensagem As Short

    ''' <summary>
    ''' Runs parSQL, takes the field parCampo of the first row and writes its bytes to
    ''' parNomeArquivo, returning that path; returns "" if the query fails, no row comes back, the
    ''' field is empty or any step throws.
    ''' </summary>
    Public Function funArquivoBancoDadosLer(ByVal parSQL As String, ByVal parCampo As String, ByVal parNomeArquivo As String, ByVal parBancoODBC As DAODatabase) As String
        Dim lcNumeroArquivo As Short
        Dim rstArquivo As DAORecordset = Nothing
        Dim lcArquivoAberto As Boolean = False
        Dim lcBuffer() As Byte
        Dim lcResto As Short
        Dim lcBloco As Integer
        Dim lcQuantidadeBlocos As Integer
        Dim lcTamanhoBloco As Short
        Dim lcTamanhoLeitura As Short
        Dim lcArquivo As String
        Dim lcTamanhoCampo As Integer
        Dim lcSQL As String = parSQL

        Try
            If Not supConsultaSQL(lcSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, parBancoODBC, rstArquivo) Then
                Return ""
            End If

            ' Checked before the file is touched, so an existing file survives when there is
            ' nothing to write.
            If rstArquivo.EOF OrElse rstArquivo(parCampo).FieldSize = 0 Then
                Return ""
            End If

            ' A binary open writes over the old file without truncating it, so deleting first
            ' keeps stale bytes from a longer previous file out of the result.
            If modFuncoesGerais.FileExists(parNomeArquivo) Then
                Kill(parNomeArquivo)
            End If

            lcArquivo = parNomeArquivo
            lcNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(lcNumeroArquivo, lcArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            lcArquivoAberto = True

            'Grava o conteúdo do campo em blocos
            lcTamanhoBloco = 16384
            lcTamanhoCampo = rstArquivo(parCampo).FieldSize
            ' Example: a 40000-byte field gives 40000 \ 16384 = 2 full blocks and a remainder of
            ' 7232; the loop runs 0 to 2, reading 16384 bytes at offsets 0 and 16384, then 7232 at
            ' offset 32768. For an exact multiple such as 32768 the final pass asks for zero
            ' bytes.
            lcQuantidadeBlocos = lcTamanhoCampo \ lcTamanhoBloco
            lcResto = lcTamanhoCampo Mod lcTamanhoBloco
            lcTamanhoLeitura = lcTamanhoBloco

            For lcBloco = 0 To lcQuantidadeBlocos
                If lcBloco = lcQuantidadeBlocos Then
                    lcTamanhoLeitura = lcResto
                End If
                lcBuffer = rstArquivo(parCampo).GetChunk(lcBloco * lcTamanhoBloco, lcTamanhoLeitura)
                ' Record number -1 writes at the current file position, so the chunks are appended
                ' in the order they are read.
                VB6FileMethods.FilePut6(lcNumeroArquivo, lcBuffer, -1, False, False)
            Next

            Return lcArquivo

        Catch ex As Exception
            Return ""
        Finally
            ' Runs on success and on failure; the file is closed only if the open step was
            ' reached.
            If rstArquivo IsNot Nothing Then
                rstArquivo.Close()
            End If
            If lcArquivoAberto Then
                VB6FileMethods.FileClose6(lcNumeroArquivo)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens the archive in overwrite mode, extracts parOrigem into parDestino and closes it.
    ''' Errors are shown to the user in a message box and not rethrown, so the caller gets no signal
    ''' that extraction failed.
    ''' </summary>
    Public Sub subArquivoDescompacta(ByVal parArquivoZip As String, ByVal parOrigem As String, ByVal parDestino As String)
        'Tratamento de erro
        Try

            Dim Zip As clsZIP

            Zip = New SULibrary.clsZIP()

            'Abre o arquivo para sobrescrever os arquivos já existentes.
            Zip.Abre(parArquivoZip, enuModoAberturaZip.Sobrescrever)
            Zip.Extrai(parOrigem, parDestino)
            Zip.Fecha()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored content of one printout cell, identified by annex, management unit, month
    ''' range, source, row and column; returns "" when no row matches or the query fails.
    ''' </summary>
    Private Function funBuscaConteudoInformado(ByVal parCdAnexo As Double,
                                       ByVal parCdUG As Integer,
                                       ByVal pardtMesInicial As Short,
                                       ByVal pardtMesFinal As Short,
                                       ByVal parCdFonte As Double,
                                       ByVal parNrLinha As Integer,
                                       ByVal parNrColuna As Integer) As String
        Dim lcConteudo As String = ""

        glbSQL = "SELECT dsConteudo FROM FormataImpressaoAnexoCampo "
        glbSQL = glbSQL & "WHERE cdAnexo = " & parCdAnexo
        glbSQL = glbSQL & " AND  cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & " AND  dtMesInicial = " & pardtMesInicial
        glbSQL = glbSQL & " AND  dtMesFinal = " & pardtMesFinal
        glbSQL = glbSQL & " AND  cdFonte = " & parCdFonte
        glbSQL = glbSQL & " AND  nrLinha = " & parNrLinha
        glbSQL = glbSQL & " AND  nrColuna = " & parNrColuna

        If supCreateRecordset(glbSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                lcConteudo = glbSnapShot("dsConteudo").Value
            End If
            ' Closed only inside the success branch, because glbSnapShot is not created when
            ' supCreateRecordset fails.
            glbSnapShot.Close()
        End If

        funBuscaConteudoInformado = lcConteudo
    End Function

    ''' <summary>
    ''' Same pattern as the cell lookup, but keyed only by annex, management unit and month range,
    ''' returning the annex's explanatory note.
    ''' </summary>
    Private Function funBuscaNotaExplicativa(ByVal parCdAnexo As Double,
                                         ByVal parCdUG As Integer,
                                         ByVal pardtMesInicial As Short,
                                         ByVal pardtMesFinal As Short) As String
        Dim lcConteudo As String = ""

        glbSQL = "SELECT dsNotaExplicativa FROM FormataImpressaoAnexo "
        glbSQL = glbSQL & "WHERE cdAnexo = " & parCdAnexo
        glbSQL = glbSQL & " AND  cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & " AND  dtMesInicial = " & pardtMesInicial
        glbSQL = glbSQL & " AND  dtMesFinal = " & pardtMesFinal

        If supCreateRecordset(glbSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                lcConteudo = glbSnapShot("dsNotaExplicativa").Value
            End If
            glbSnapShot.Close()
        End If

        funBuscaNotaExplicativa = lcConteudo
    End Function

    ''' <summary>
    ''' Builds a parenthesised list for an SQL IN clause, seeded with -1 so the list is never empty
    ''' and every later value can be added with a leading comma. Example: parCdFonteRecurso 5 and a
    ''' group holding sources 10 and 11 give "(-1,5,10,11)"; a negative parCdFonteRecurso is left
    ''' out.
    ''' </summary>
    Public Function funBuscaFonteGrupo(ByVal parcdGrupoFonteRecurso As Integer,
                                       ByVal parCdFonteRecurso As Integer) As String
        Dim lcFonte As String = "(-1"
        Dim rstGrupoRegras As DAORecordset

        If parCdFonteRecurso >= 0 Then
            lcFonte = lcFonte & "," & parCdFonteRecurso
        End If

        ' The WHERE filter on the joined GrupoFonteRecurso table drops rows that found no match,
        ' so only sources linked to the requested group are listed.
        glbSQL = "SELECT * FROM GrupoFonteRecurso_FonteRecurso LEFT JOIN GrupoFonteRecurso "
        glbSQL = glbSQL & " ON GrupoFonteRecurso.cdGrupoFonteRecurso = GrupoFonteRecurso_FonteRecurso.cdGrupoFonteRecurso "
        glbSQL = glbSQL & " WHERE GrupoFonteRecurso.cdGrupoFonteRecurso = " & parcdGrupoFonteRecurso

        If supCreateRecordset(glbSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rstGrupoRegras) = True Then
            While rstGrupoRegras.EOF = False
                lcFonte = lcFonte & "," & rstGrupoRegras("cdFonteRecurso").Value
                rstGrupoRegras.MoveNext()
            End While

            lcFonte = lcFonte & ")"
            rstGrupoRegras.Close()
        End If

        funBuscaFonteGrupo = lcFonte

    End Function


    ''' <summary>
    ''' Reads the group's description from the CP database; returns "" when the group does not
    ''' exist.
    ''' </summary>
    Public Function funBuscaFonteGrupoDescricao(ByVal parcdGrupoFonteRecurso As Integer) As String
        Dim lcFonte As String = ""
        Dim rstGrupoRegras As DAORecordset

        glbSQL = "SELECT dsGrupoFonteRecurso FROM GrupoFonteRecurso "
        glbSQL = glbSQL & " WHERE cdGrupoFonteRecurso = " & parcdGrupoFonteRecurso

        If supCreateRecordset(glbSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rstGrupoRegras) = True Then
            If rstGrupoRegras.EOF = False Then
                lcFonte = rstGrupoRegras("dsGrupoFonteRecurso").Value
            End If

            rstGrupoRegras.Close()
        End If

        funBuscaFonteGrupoDescricao = lcFonte

    End Function

    ''' <summary>
    ''' Unlike the source-group lookups, application-code groups are read from the movement database
    ''' (glbDatabaseMvto).
    ''' </summary>
    Public Function funBuscaCodigoAplicacaoGrupoDescricao(ByVal parcdGrupoCodigoAplicacao As Integer) As String
        Dim lcCodigoAplicacao As String = ""
        Dim rstGrupoRegras As DAORecordset

        glbSQL = "SELECT dsGrupoCodigoAplicacao FROM GrupoCodigoAplicacao "
        glbSQL = glbSQL & " WHERE cdGrupoCodigoAplicacao = " & parcdGrupoCodigoAplicacao

        If supCreateRecordset(glbSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rstGrupoRegras) = True Then
            If rstGrupoRegras.EOF = False Then
                lcCodigoAplicacao = rstGrupoRegras("dsGrupoCodigoAplicacao").Value
            End If

            rstGrupoRegras.Close()
        End If

        funBuscaCodigoAplicacaoGrupoDescricao = lcCodigoAplicacao

    End Function

    ''' <summary>
    ''' Same "(-1,...)" list pattern as funBuscaFonteGrupo, over cdAplicacao values from the
    ''' movement database, with no extra code added ahead of the group's members.
    ''' </summary>
    Private Function funBuscaCodigoAplicacaoGrupo(ByVal parcdGrupoCodigoAplicacao As Integer) As String
        Dim lcCodigoAplicacao As String = "(-1"
        Dim rstGrupoRegras As DAORecordset

        glbSQL = "SELECT * FROM GrupoCodigoAplicacao_CodigoAplicacao LEFT JOIN GrupoCodigoAplicacao "
        glbSQL = glbSQL & " ON GrupoCodigoAplicacao.cdGrupoCodigoAplicacao = GrupoCodigoAplicacao_CodigoAplicacao.cdGrupoCodigoAplicacao "
        glbSQL = glbSQL & " WHERE GrupoCodigoAplicacao.cdGrupoCodigoAplicacao = " & parcdGrupoCodigoAplicacao

        If supCreateRecordset(glbSQL, enuDataBaseSUSQL.glbDataBaseSU_SQL, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rstGrupoRegras) = True Then
            While rstGrupoRegras.EOF = False
                lcCodigoAplicacao = lcCodigoAplicacao & "," & rstGrupoRegras("cdAplicacao").Value
                rstGrupoRegras.MoveNext()
            End While

            lcCodigoAplicacao = lcCodigoAplicacao & ")"
            rstGrupoRegras.Close()
        End If

        funBuscaCodigoAplicacaoGrupo = lcCodigoAplicacao

    End Function

    ''' <summary>
    ''' Turns a level value into the filter expression used by a rule. Chart-of-accounts levels are
    ''' padded and masked first; revenue and expense natures go through their lookup container.
    ''' Other query types leave the result unassigned.
    ''' </summary>
    Private Function funAjustaValorCampo(ByVal parNivel As String, ByVal parTipo As enuTipoConsulta) As String
        Dim lcContainer As New clsContainer
        Dim lcExpressao As String
        Dim lcDtIniExercicio As Date
        Dim lcMascara As String = ""
        Dim lcContador As Short
        Dim lcTerminal As Short

        If parTipo = enuTipoConsulta.PlanoContas Then
            ' The mask is fetched for December 31 of glbExercicio, so the mask in force at the end
            ' of that year is used.
            lcDtIniExercicio = VB6Methods.CDate6("31/12/" & glbExercicio)
            lcMascara = fugRetornaMascaraContaContabil(lcDtIniExercicio)
            lcContador = Len(parNivel)

            ' Pads with zeros until the level has as many characters as the mask, separators
            ' included; for example "11" with a 5-character mask becomes "11000" before the mask
            ' is applied.
            If lcContador < Len(lcMascara) Then

                For lcTerminal = lcContador + 1 To Len(lcMascara)
                    parNivel = parNivel & "0"
                Next
            End If

            lcExpressao = funRetornaNivelFiltro(supEditaMascara(parNivel, lcMascara))
        ElseIf parTipo = enuTipoConsulta.NaturezaDespesa Or _
               parTipo = enuTipoConsulta.NaturezaReceita Then

            ' Passes the date #12/30/1899#, the zero value of a date in this platform, as the
            ' reference date for the lookup.
            lcContainer = fugRetornaNaturezaReceitaDespesa(parTipo, parNivel, #12/30/1899#, False)
            'Retorna o filtro a ser aplicado na regra
            lcExpressao = funRetornaNivelFiltro(lcContainer.FieldByName("ValorUsuario").AsString)
        End If

        funAjustaValorCampo = lcExpressao

    End Function
    ''' <summary>
    ''' Brings a code saved under an older, shorter mask up to the current one by stripping
    ''' separators, appending zeros for the difference in mask length and reapplying the current
    ''' mask, returning the result through parMascara. Example: file mask "9.9" (3 characters) and
    ''' current mask "9.9.9" (5 characters) turn "1.2" into "12", then "1200", before the current
    ''' mask is applied.
    ''' </summary>
    Private Sub subRetornaMascaraCorrigida(ByRef parMascara As String, ByVal parMascaraAtual As String, ByVal parMascaraArquivo As String)
        parMascara = supTiraMascara(parMascara, 0)
        parMascara = parMascara & VB6Methods.String6(Len(parMascaraAtual) - Len(parMascaraArquivo), "0")
        parMascara = supEditaMascara(parMascara, parMascaraAtual)
    End Sub

End Module
