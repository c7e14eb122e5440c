' Handles legal-act movements (MovimentoAtoLegal) for employee contracts. It offers a lookup over
' DocumentoLegal, deletion of MovimentoAtoLegalTabela rows, and helpers that turn date ranges into
' day, month and year counts. GeraMovimentoIntegracaoAtoLegal reads dated rows from several
' history tables, driven by the integration codes set up in TipoEfetividade. It inserts or updates
' MovimentoAtoLegal and fills the count columns through RetornaDiasCorridosAL. TabelaTemCria
' creates a work table, which GeraTabelaQuadroEfetividade then fills with one row per month from
' the current row of snpMovimentoAtoLegal. The database routines build SQL in the shared glbSQL
' string and read results through glbSnapShot or their own recordset, so any query run in between
' replaces that state.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports GP.Dominio
Imports GP.DAO
Imports GP.Global.Componentes
Imports GP.Calculos
Imports GP.Calculo
Imports GP.Toast
Imports GP.Comum.Dominio
Imports GP.Comum.DAO
Imports System.Data.SqlClient
Imports GP.Comum.Calculos
Imports GP.Dominio.VO
Imports GP.DAO.VO
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Imports eSocialFila = GARMETIX.eSocial.Fila
Imports eSocialModel = GARMETIX.eSocial
Imports GP.Calculos.VO

Module modATOLEGAL

    Public glbNmModulo As String = ""
    ''' <summary>
    ''' Shared recordset whose current row is the movement that GeraTabelaQuadroEfetividade breaks
    ''' into monthly rows. The caller must open it and position it before each call, and it must
    ''' expose the efetividade columns read there (cdtipoEfetividade, SgTipoEfetividade,
    ''' DsTipoEfetividade, inTempoServico, inApuracaoINSS).
    ''' </summary>
    Public snpMovimentoAtoLegal As VBLibrary.DAORecordset
    Public glbFrmDocumentotoLegal As Boolean
    Public glbFrmMovimentoLegalIndividual As Boolean
    Public glbFrmMovimentoLegalColetivo As Boolean
    Public glbFrmMovimentoLegalTabela As Boolean

    Public glbcdAtoLegal As Short
    Public glbcdTipoDocumento As Short
    Public glbdtAnoDocumento As Short
    Public glbnrDocumento As Double
    Public glbDocumentoLegal As typParamentroDocumento

    ''' <summary>
    ''' Prepares the glb* lookup globals (title, table, fields, column captions, widths, SQL and
    ''' return target) and opens the generic lookup through supConsultaTabela. When PTipo is
    ''' positive the list is limited to that document type, and when pAno is positive it is limited
    ''' to that year. With no type, a join to TipoDocumentoLegal adds the type code and description
    ''' columns.
    ''' </summary>
    Public Sub ConsultaDocumentoLegal(ByVal PTipo As Object, ByVal pAno As Object, ByVal PRetorno As String)

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Clears the database name and takes the connect string from the company ODBC database, so
        ' the lookup runs against the company database and not whatever was set by a previous
        ' lookup.
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        '-- formata os parametros para a consulta
        glbTituloConsulta = "Documento Legal "
        glbNomeTabela = "DocumentoLegal"

        ' Val turns an empty or non-numeric PTipo into 0, which falls through to the all-types
        ' branch below.
        If Val(PTipo) > 0 Then
            glbCampo = ""
            ' The field marked with @ moves with the filter: NrDocumentoLegal when a year is
            ' fixed, DtAnoDocumentoLegal when it is not, and the type code in the all-types
            ' branch.
            If Val(pAno) > 0 Then
                glbCampo = glbCampo & "DtAnoDocumentoLegal @NrDocumentoLegal  DsDocumentoLegal nrProtocolo nrResolucao DtPublicacao dtEmissao dtAnoOficial NrOficial"
            Else
                glbCampo = glbCampo & "@DtAnoDocumentoLegal NrDocumentoLegal  DsDocumentoLegal nrProtocolo nrResolucao DtPublicacao dtEmissao dtAnoOficial NrOficial"
            End If
            ' glbCampo, glbNomeColunas and glbTamanhoColunas must stay aligned in count and order:
            ' nine entries each here and eleven each in the all-types branch. Adding a column
            ' means editing all three and the SELECT list.
            glbNomeColunas = "[Ano][Número][Fundamentação][Protocolo][Resolução][Dt.Publicação][Dt.Emissão][Ano DO][nr. DO]"
            glbRetorno = PRetorno
            glbTamanhoColunas = "10 15 50 15 15 15 15 10 25"

            '-- SQL da tabela
            glbSQL = "Select DtAnoDocumentoLegal, NrDocumentoLegal, DocumentoLegal.DsDocumentoLegal, nrProtocolo, nrResolucao, dtPublicacao, dtEmissao, dtAnoOficial, nrOficial  "
            glbSQL = glbSQL & " from DocumentoLegal "
            ' Type and year go in as bare numbers through Val, so no quoting is needed and
            ' non-numeric input becomes 0.
            glbSQL = glbSQL & " where CdTipoDocumentoLegal = " & Val(PTipo)
            If Val(pAno) > 0 Then
                glbSQL = glbSQL & " and DtAnoDocumentoLegal = " & Val(pAno)
                ' With a fixed year, only the number orders the rows, newest first. Without one,
                ' year then number both descend.
                glbSQL = glbSQL & " order by NrDocumentoLegal DESC"
            Else
                glbSQL = glbSQL & " order by DtAnoDocumentoLegal DESC, NrDocumentoLegal DESC"
            End If
        Else
            glbCampo = "@DocumentoLegal.CdTipoDocumentoLegal DsTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal  DsDocumentoLegal nrProtocolo nrResolucao DtPublicacao dtEmissao dtAnoOficial NrOficial"
            glbNomeColunas = "[Tipo] [Descrição] [Ano] [Número]  [Fundamentação] [Protocolo] [Resolução] [Dt.Publicação] [Dt.Emissão] [Ano DO] [nr. DO]"
            glbRetorno = PRetorno
            glbTamanhoColunas = "5 20 10 15 50 15 15 15 15 10 25"
            '-- SQL da tabela
            glbSQL = "Select DocumentoLegal.CdTipoDocumentoLegal, DsTipoDocumentoLegal, DocumentoLegal.DtAnoDocumentoLegal, DocumentoLegal.NrDocumentoLegal, DocumentoLegal.DsDocumentoLegal, nrProtocolo, nrResolucao, dtPublicacao, dtEmissao, dtAnoOficial, nrOficial  "
            ' The join is written as a comma list with the match in the WHERE clause. Any extra
            ' filter added later must be appended with "and" so it does not replace that join
            ' condition.
            glbSQL = glbSQL & " from DocumentoLegal, TipoDocumentoLegal "
            glbSQL = glbSQL & " where DocumentoLegal.CdTipoDocumentoLegal = TipoDocumentoLegal.CdTipoDocumentoLegal"
            If Val(pAno) > 0 Then
                glbSQL = glbSQL & " and DocumentoLegal.DtAnoDocumentoLegal = " & Val(pAno)
                glbSQL = glbSQL & " order by DocumentoLegal.CdTipoDocumentoLegal DESC, DocumentoLegal.NrDocumentoLegal DESC"
            Else
                glbSQL = glbSQL & " order by DocumentoLegal.CdTipoDocumentoLegal DESC, DocumentoLegal.DtAnoDocumentoLegal DESC, DocumentoLegal.NrDocumentoLegal DESC"
            End If
        End If

        ' supConsultaTabela consumes the globals set above, so every one of them must be assigned
        ' before this call.
        supConsultaTabela("", Nothing)

        ' Restores the pointer set at the start. An exception inside the lookup would skip this
        ' line.
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Builds and runs a DELETE on MovimentoAtoLegalTabela for one key and table. The date,
    ''' movement type and sequence filters are each added only when their value is usable, so
    ''' skipped filters widen what is removed.
    ''' </summary>
    Public Sub DeletaMovimentoAtoLegalTabela(ByVal PChave As String, ByVal PTabela As Short, ByVal PdtInicioValidade As String, ByVal PcdTipoMovimentoAto As Short, ByVal PsqMovimento As String)

        'cria o SnapShot
        glbSQL = "Delete From MovimentoAtoLegalTabela "
        ' The key goes through supDuplicaAspas before being wrapped in double quotes. This keeps a
        ' quote inside the key from ending the string literal.
        glbSQL = glbSQL & " where cdChave = """ & supDuplicaAspas(PChave) & """"
        glbSQL = glbSQL & " and cdTabela = " & PTabela
        ' A non-date start date, a zero or negative type, or a non-numeric sequence leaves out its
        ' filter. If all three are left out, every row with this cdChave and cdTabela is deleted.
        If IsDate6(PdtInicioValidade) Then
            ' Dates are written as #mm/dd/yyyy# literals, so the order is month first whatever the
            ' input order was.
            glbSQL = glbSQL & " and dtInicioValidade = #" & Format6(PdtInicioValidade, "mm/dd/yyyy", 0, 0) & "#"
        End If
        If PcdTipoMovimentoAto > 0 Then
            glbSQL = glbSQL & " and cdTipoMovimentoAto = " & PcdTipoMovimentoAto
        End If
        If IsNumeric6(PsqMovimento) Then
            glbSQL = glbSQL & " and sqMovimento = " & PsqMovimento
        End If

        ' The result of the call is not used, so a failed delete is not reported to the caller.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppend, glbPlataforma) Then
        End If

    End Sub


    ''' <summary>
    ''' Returns the cdtipoEfetividade configured in TipoEfetividade for a pair of integration type
    ''' and integration code. It returns 0 when no row matches or the query fails.
    ''' </summary>
    Public Function BuscaEfetividade(ByVal PcdAtoTipoMovimento As Short, ByVal PcdIntegracao As Short) As Short

        BuscaEfetividade = 0
        'cria objeto recordset
        glbSQL = "Select * from TipoEfetividade"
        ' PcdAtoTipoMovimento is compared against cdTipoIntegracao and PcdIntegracao against
        ' cdIntegracao. Callers must pass the values in that order.
        glbSQL = glbSQL & " where cdTipoIntegracao =" & PcdAtoTipoMovimento
        glbSQL = glbSQL & "   and cdIntegracao =" & PcdIntegracao

        ' In this module a False return from supCreateRecordset means the query ran and
        ' glbSnapShot holds its rows. That is why the work sits under Not.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
            ' The query has no ORDER BY, so if several rows match, whichever comes first is
            ' returned.
            If Not glbSnapShot.EOF Then
                BuscaEfetividade = glbSnapShot("cdtipoEfetividade").Value
            End If
            glbSnapShot.Close()
        End If

    End Function
    ''' <summary>
    ''' Creates the work table that GeraTabelaQuadroEfetividade fills, one row per month of a
    ''' movement. Its columns match that routine's INSERT list, so any change here must be made
    ''' there too.
    ''' </summary>
    Public Function TabelaTemCria(ByVal PTabela As String) As Short

        Dim ResultadoSQL As Boolean

        ' PTabela is placed into the statement as given, so the caller must supply a valid table
        ' name that does not exist yet.
        glbSQL = "CREATE TABLE " & PTabela & " ("
        glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
        glbSQL = glbSQL & "sqContrato INT NOT NULL,"
        glbSQL = glbSQL & "Ano INT NOT NULL,"
        glbSQL = glbSQL & "cdTipoEfetividade INT NOT NULL,"
        glbSQL = glbSQL & "Sg VARCHAR (06) NOT NULL,"
        glbSQL = glbSQL & "DsTipoEfetividade VARCHAR (150) NOT NULL,"
        glbSQL = glbSQL & "DsTempoServico VARCHAR (30) NOT NULL,"
        glbSQL = glbSQL & "DtInicio Datetime NOT NULL,"
        glbSQL = glbSQL & "DtFim Datetime NULL,"
        glbSQL = glbSQL & "inTempoServico SMALLINT NOT NULL,"
        glbSQL = glbSQL & "inApuracaoINSS SMALLINT NOT NULL,"
        glbSQL = glbSQL & "Mes SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DiasMesInss SMALLINT NOT NULL,"
        glbSQL = glbSQL & "DiasMes SMALLINT NOT NULL)"

        ' Returns -1 when supCreateRecordset reports False, which is the path this module treats
        ' as success. It returns 0 when the call reports True.
        TabelaTemCria = -1
        ResultadoSQL = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppend, glbPlataforma)
        If ResultadoSQL Then
            TabelaTemCria = 0
        End If

    End Function
    ''' <summary>
    ''' Finds the span of MovimentoAtoLegal rows of one contract that touch the range PDtDe..PDtAte.
    ''' It returns "start@end": the earliest DtInicioValidade and the DtFinalValidade of the row
    ''' with the latest start.
    ''' </summary>
    Public Function LeituraPeriodoMovimento(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PDtDe As String, ByVal PDtAte As String) As String

        Dim ParaDtAdmissao As String
        Dim ParaDtRescisao As String

        ParaDtAdmissao = ""
        ParaDtRescisao = ""

        'Primeira data

        'cria objeto recordset
        glbSQL = " Select * from MovimentoAtoLegal"
        glbSQL = glbSQL & " WHERE    MovimentoAtoLegal.cdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND    MovimentoAtoLegal.sqContrato  = " & PContrato
        ' A row qualifies if it starts in the range, ends in the range, is open-ended and starts
        ' by PDtAte, or ends after PDtAte and starts by it. For the range 01/01/2020-31/12/2020, a
        ' row from 01/06/2019 to 31/03/2021 matches the last clause, while one ending in 2019
        ' matches none.
        glbSQL = glbSQL & " and ((MovimentoAtoLegal.DtInicioValidade Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "  or (MovimentoAtoLegal.DtFinalValidade Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "  or (MovimentoAtoLegal.DtFinalValidade is null"
        glbSQL = glbSQL & " and MovimentoAtoLegal.DtInicioValidade <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "  or (MovimentoAtoLegal.DtFinalValidade >  #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and MovimentoAtoLegal.DtInicioValidade <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        ' Ascending order puts the earliest start first, and only the first row is read.
        glbSQL = glbSQL & " order by DtInicioValidade"

        'cria o SnapShot
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' Appending "" turns a Null column into an empty string instead of failing the
                ' assignment.
                ParaDtAdmissao = glbSnapShot("dtInicioValidade").Value & ""
            End If
            glbSnapShot.Close()

            ' Repeats the same filter in descending start order to reach the latest-starting row.
            glbSQL = " Select * from MovimentoAtoLegal"
            glbSQL = glbSQL & " WHERE    MovimentoAtoLegal.cdMatricula = " & PMatricula
            glbSQL = glbSQL & " AND    MovimentoAtoLegal.sqContrato  = " & PContrato
            glbSQL = glbSQL & " and ((MovimentoAtoLegal.DtInicioValidade Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (MovimentoAtoLegal.DtFinalValidade Between #" & Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (MovimentoAtoLegal.DtFinalValidade is null"
            glbSQL = glbSQL & " and MovimentoAtoLegal.DtInicioValidade <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (MovimentoAtoLegal.DtFinalValidade >  #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and MovimentoAtoLegal.DtInicioValidade <= #" & Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & " order by DtInicioValidade Desc"
            'cria o SnapShot
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    ' This is the end date of the latest-starting row, not the latest end overall.
                    ' An open-ended row leaves this part of the result empty, giving
                    ' "dd/mm/yyyy@".
                    ParaDtRescisao = glbSnapShot("DtFinalValidade").Value & ""
                End If
                glbSnapShot.Close()
                ' The result is only assigned when both queries succeed. If either fails, the
                ' function returns its default value rather than a string with "@".
                LeituraPeriodoMovimento = ParaDtAdmissao & "@" & ParaDtRescisao
            End If
        End If

    End Function
    ''' <summary>
    ''' Splits the current snpMovimentoAtoLegal row into calendar-month pieces and inserts one row
    ''' per month into PTabela, with the year, month, INSS-style day count and calendar day count.
    ''' PRejeitaPeriodo comes back as -1 only when the PEspec rule below rejects the movement, and 0
    ''' otherwise.
    ''' </summary>
    Public Sub GeraTabelaQuadroEfetividade(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PTabela As String, ByVal PDataDe As String, ByVal PDataAte As String, ByVal PEspec As Short, ByRef PRejeitaPeriodo As Short)

        Dim ParaDtAdmissao As String
        Dim ParaDtRescisao As String
        Dim ParaAnoMesInicio As String
        Dim ParaAnoMesFim As String
        Dim ParaAno As Integer
        Dim ParaMes As Short
        Dim ParaDias_Mes As Double
        Dim DiasMesINSS As String

        ' Reset first so that every exit path, including the ones that insert nothing, reports
        ' "not rejected" unless the PEspec check says otherwise.
        PRejeitaPeriodo = 0

        'Tem tipo de efetividade necessário para considerar no rodapé
        If snpMovimentoAtoLegal("cdtipoEfetividade").Value > 0 Then

            ParaDtAdmissao = snpMovimentoAtoLegal("dtInicioValidade").Value
            ' An open-ended movement is treated as running until today.
            If Not IsDate6(snpMovimentoAtoLegal("DtFinalValidade").Value) Then
                ParaDtRescisao = Date.Today
            Else
                ParaDtRescisao = snpMovimentoAtoLegal("DtFinalValidade").Value
            End If


            ' The end is capped at PDataAte when it is a date. Otherwise it is capped at today,
            ' which also cuts back a future DtFinalValidade.
            If IsDate6(PDataAte) Then
                If CDate6(ParaDtRescisao) > CDate6(PDataAte) Then
                    ParaDtRescisao = PDataAte
                End If
            Else
                ' Comparing yyyy/mm/dd strings orders dates chronologically. For example,
                ' "2021/05/10" > "2021/04/30" as text and as dates.
                If Format6(ParaDtRescisao, "yyyy/mm/dd", 0, 0) > Format6(Date.Today, "yyyy/mm/dd", 0, 0) Then
                    ParaDtRescisao = Date.Today
                End If
            End If

            ' With PEspec set, a closed movement that starts on or before PDataDe is trimmed to
            ' start at PDataDe when it reaches that date. If it ends before PDataDe, it is
            ' rejected. Movements starting after PDataDe, and open-ended ones, keep their own
            ' start.
            If PEspec Then
                If IsDate6(snpMovimentoAtoLegal("DtFinalValidade").Value) Then
                    If Format6(snpMovimentoAtoLegal("dtInicioValidade").Value, "yyyy/mm/dd", 0, 0) <= Format6(PDataDe, "yyyy/mm/dd", 0, 0) Then
                        If Format6(snpMovimentoAtoLegal("DtFinalValidade").Value, "yyyy/mm/dd", 0, 0) >= Format6(PDataDe, "yyyy/mm/dd", 0, 0) Then
                            ParaDtAdmissao = PDataDe
                        Else
                            ' Rejection leaves before any insert, so the caller can skip this
                            ' movement.
                            PRejeitaPeriodo = -1
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The loop walks month by month. ParaAnoMesInicio is the first day counted in the
            ' current month and ParaAnoMesFim is the last.
            ParaAnoMesInicio = ParaDtAdmissao
            Dim breakloop As Boolean = False

            Do

                ParaAno = DateAndTime.Year(ParaAnoMesInicio)
                ParaMes = Month(ParaAnoMesInicio)

                ' Last day of the start's month: 15/03/2021 becomes "01/03/2021", plus one month
                ' is 01/04/2021, minus one day is 31/03/2021.
                ParaAnoMesFim = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(ParaAnoMesInicio, "mm/yyyy", 0, 0)))

                ' When the month's end reaches the capped end date, this is the last month. Its
                ' end becomes ParaDtRescisao itself. For 15/03/2021 to 10/05/2021 the rows cover
                ' 15/03-31/03, 01/04-30/04 and 01/05-10/05.
                If Format6(ParaAnoMesFim, "yyyy/mm/dd", 0, 0) >= Format6(ParaDtRescisao, "yyyy/mm/dd", 0, 0) Then
                    ' The months can only differ here when the start already lies after the end,
                    ' for example a movement starting after the PDataAte cap. The single row is
                    ' then built from the first of the end's month.
                    If Format6(ParaAnoMesInicio, "mm/yyyy", 0, 0) <> Format6(ParaDtRescisao, "mm/yyyy", 0, 0) Then
                        ParaAnoMesInicio = "01/" & Format6(ParaDtRescisao, "mm/yyyy", 0, 0)
                    End If
                    ParaAno = DateAndTime.Year(ParaDtRescisao)
                    ParaMes = Month(ParaDtRescisao)
                    ParaAnoMesFim = ParaDtRescisao
                    breakloop = True ' última vez no loop
                End If

                ' The column list matches the table made by TabelaTemCria. Text values go through
                ' supDuplicaAspas inside double quotes, and the dates use #mm/dd/yyyy#.
                glbSQL = "Insert into " & PTabela
                glbSQL = glbSQL & " (cdMatricula,sqContrato,Ano,cdTipoEfetividade,Sg,DsTipoEfetividade,DsTempoServico,inTempoServico,inApuracaoINSS,Mes,DiasMesINSS, DiasMes, dtInicio, dtFim) values ("
                glbSQL = glbSQL & PMatricula
                glbSQL = glbSQL & "," & PContrato
                glbSQL = glbSQL & "," & ParaAno
                glbSQL = glbSQL & "," & snpMovimentoAtoLegal("cdtipoEfetividade").Value
                glbSQL = glbSQL & ",""" & supDuplicaAspas(snpMovimentoAtoLegal("SgTipoEfetividade").Value) & """"
                glbSQL = glbSQL & ",""" & supDuplicaAspas(snpMovimentoAtoLegal("DsTipoEfetividade").Value) & """"

                glbParametro = ""
                ' Turns the numeric inTempoServico into the label stored in DsTempoServico. Values
                ' outside 0-8 store an empty label, while the number itself is still written to
                ' inTempoServico.
                Select Case snpMovimentoAtoLegal("inTempoServico").Value
                    Case 0
                        glbParametro = "Soma Tempo Anterior"
                    Case 1
                        glbParametro = "Soma Tempo Anterior Público"
                    Case 2
                        glbParametro = "Soma Tempo Anterior Privado"
                    Case 3
                        glbParametro = "Soma Tempo Atual"
                    Case 4
                        glbParametro = "Deduz Tempo Anterior"
                    Case 5
                        glbParametro = "Deduz Tempo Anterior Público"
                    Case 6
                        glbParametro = "Deduz Tempo Anterior Privado"
                    Case 7
                        glbParametro = "Deduz Tempo Atual"
                    Case 8
                        glbParametro = "Não Considera"
                End Select

                glbSQL = glbSQL & ",""" & supDuplicaAspas(glbParametro) & """"
                glbSQL = glbSQL & "," & snpMovimentoAtoLegal("inTempoServico").Value
                glbSQL = glbSQL & "," & snpMovimentoAtoLegal("inApuracaoINSS").Value
                glbSQL = glbSQL & "," & ParaMes
                ' DiasMesINSS is the end date used for the INSS day count. It starts as the real
                ' end of this month's piece.
                DiasMesINSS = ParaAnoMesFim

                ' For movements counted the INSS way, a 31st is treated as the 30th, so a full
                ' long month counts like a 30-day one.
                If CBool(snpMovimentoAtoLegal("inApuracaoINSS").Value) Then
                    If DateAndTime.Day(DiasMesINSS) > 30 Then
                        DiasMesINSS = "30/" & Format6(DiasMesINSS, "mm/yyyy", 0, 0)
                    End If
                End If


                ParaDias_Mes = 0
                ' When this piece starts on the movement's own start date the difference is taken
                ' without +1, otherwise with +1. For a movement starting 15/03/2021 counted the
                ' INSS way this gives 30/03-15/03 = 15. A following full April gives 30/04-01/04+1
                ' = 30.
                If IsDate6(snpMovimentoAtoLegal("dtInicioValidade").Value) Then
                    If CDate6(snpMovimentoAtoLegal("dtInicioValidade").Value) = CDate6(ParaAnoMesInicio) Then
                        ParaDias_Mes = DateDiff6("d", ParaAnoMesInicio, DiasMesINSS)
                    Else
                        ParaDias_Mes = DateDiff6("d", ParaAnoMesInicio, DiasMesINSS) + 1
                    End If
                End If

                'Ajustar 28/mês ou 29/mês de fevereiro para 30 dias
                If ParaMes = 2 Then
                    ' In February, a piece that runs to the month's last day counts 30. AnoBisexto
                    ' for the year decides whether that last day is the 29th or the 28th. A piece
                    ' ending earlier in February keeps its computed count.
                    If AnoBisexto(DateAndTime.Year(DiasMesINSS)) Then
                        If DateAndTime.Day(DiasMesINSS) = 29 Then
                            ParaDias_Mes = 30
                        End If
                    Else
                        If DateAndTime.Day(DiasMesINSS) = 28 Then
                            ParaDias_Mes = 30
                        End If
                    End If
                End If

                ' Clamps to zero, for example when the start lies after the INSS end date.
                If ParaDias_Mes < 0 Then
                    ParaDias_Mes = 0
                End If

                ' In the month where the movement's own DtFinalValidade falls, the INSS count is
                ' reduced by one more day.
                If IsDate6(snpMovimentoAtoLegal("DtFinalValidade").Value) Then
                    If Year(snpMovimentoAtoLegal("DtFinalValidade").Value) = Year(ParaAnoMesFim) And Month(snpMovimentoAtoLegal("DtFinalValidade").Value) = Month(ParaAnoMesFim) Then
                        ParaDias_Mes -= 1
                    End If
                End If

                glbSQL = glbSQL & "," & ParaDias_Mes

                ' DiasMes is the plain inclusive calendar count of the piece. For 01/05-10/05 it
                ' is 10-1+1 = 10, unaffected by the 30-day rules above.
                ParaDias_Mes = DateDiff6("d", ParaAnoMesInicio, ParaAnoMesFim) + 1

                If ParaDias_Mes < 0 Then
                    ParaDias_Mes = 0
                End If

                glbSQL = glbSQL & "," & ParaDias_Mes
                ' dtInicio and dtFim hold the whole movement's validity dates on every monthly
                ' row, not the dates of the piece.
                If IsDate6(snpMovimentoAtoLegal("dtInicioValidade").Value) Then
                    glbSQL = glbSQL & ", #" & Format6(snpMovimentoAtoLegal("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & ",  null"
                End If
                If IsDate6(snpMovimentoAtoLegal("DtFinalValidade").Value) Then
                    glbSQL = glbSQL & ", #" & Format6(snpMovimentoAtoLegal("DtFinalValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & ",  null"
                End If
                glbSQL = glbSQL & ")"

                ' A failed insert ends the routine. So does the last month, which is the loop's
                ' only normal exit.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppend, glbPlataforma) Then
                    Exit Sub
                ElseIf breakloop Then
                    Exit Sub
                End If

                ' The next piece starts the day after this month's end, which is the first of the
                ' next month.
                ParaAnoMesInicio = DateAdd6("d", 1, ParaAnoMesFim)

            Loop

        End If

    End Sub

    ''' <summary>
    ''' Converts between a period and a day count, using 365-day years and 30-day months. With
    ''' pRetorna "dtFim" it derives an end date from pDtIni and pNrDias. With "nrDias" it derives
    ''' counts from pDtIni and PdtFim. Any other pRetorna returns "".
    ''' </summary>
    Public Function RetornaDataFimINSSAL(ByVal pDtIni As String, ByVal PdtFim As String, ByVal pNrDias As Integer, ByVal pRetorna As String) As String

        Dim ParaAno As Double
        Dim ParaMes As Double
        Dim ParaDias As Double
        Dim ParaDtIni As String
        Dim ParaDtFim As String
        Dim ParaNrdias As Double
        Dim ParaAnos As Double
        Dim ParaMeses As Double
        Dim ParaTotalDias As Double

        RetornaDataFimINSSAL = ""
        ParaAno = 0
        ParaMes = 0
        ParaDias = 0

        ParaDtIni = ""
        ParaDtFim = ""


        ' dtFim mode returns "end@days@years@months@restdays". The trailing counts are measured
        ' between pDtIni and the computed end.
        If pRetorna = "dtFim" Then

            ' This stays "Null" when the start is not a date or pNrDias is not positive, so
            ' callers can splice it straight into SQL.
            RetornaDataFimINSSAL = "Null"

            If IsDate6(pDtIni) And Val(pNrDias) > 0 Then
                ' Splits the day count into years, months and days. For 400 days this is 1 year
                ' (365), 1 month (30) and 400-395 = 5 days.
                ParaAnos = Int(pNrDias / 365)
                ParaMeses = Int((pNrDias - (ParaAnos * 365)) / 30)
                ParaDias = pNrDias - ((ParaAnos * 365) + (ParaMeses * 30))

                'Data fim considerando 30 dias para cada mes
                ParaNrdias = Day(pDtIni) + ParaDias
                ' The parts are added to the start's day, month and year separately. From
                ' 10/01/2020 with 400 days this gives day 15, month 2, year 2021.
                ParaMeses = Month(pDtIni) + ParaMeses
                ParaAnos = Year(pDtIni) + ParaAnos

                'Ajusta os meses conforme ano
                Do While True
                    ' Month totals above 12 carry into the year, for example month 14 of 2021
                    ' becomes month 2 of 2022.
                    If ParaMeses <= 12 Then
                        Exit Do
                    Else
                        ParaAnos = ParaAnos + 1
                        ParaMeses = ParaMeses - 12
                    End If
                Loop

                ParaDtFim = "01/" & Format6(ParaMeses, "00", 0, 0) & "/" & Format6(ParaAnos, "0000", 0, 0)
                ' The last day of the target month is kept in the shared glbItemSelect, so its
                ' previous content is lost. Only the February branch reads it.
                glbItemSelect = DateAdd6("d", -1, DateAdd6("m", 1, ParaDtFim))

                'Quando fevereiro ajusta conforme dia de fevereiro 28 ou 29
                If ParaMeses = 2 Then
                    ' In February, days beyond the month's real length spill into March. For
                    ' example, day 30 in February 2021 (28 days) becomes 2 March.
                    Do While True
                        If ParaNrdias <= Day(glbItemSelect) Then
                            Exit Do
                        Else
                            ParaMeses = ParaMeses + 1
                            ParaNrdias = ParaNrdias - Day(glbItemSelect)
                        End If
                    Loop
                Else
                    'Outros meses
                    Do While True
                        ' In the other months, a day above 30 moves into the next month at 30 days
                        ' per month. For example, day 35 of March becomes 5 April.
                        If ParaNrdias <= 30 Then
                            Exit Do
                        Else
                            'Acrescimo
                            ParaMeses = ParaMeses + 1
                            ParaNrdias = ParaNrdias - 30
                        End If
                    Loop
                End If

                'retornar meses aos 12
                Do While True
                    ' Moving days forward can push the month past 12 again, so the year carry is
                    ' repeated.
                    If ParaMeses <= 12 Then
                        Exit Do
                    Else
                        ParaAnos = ParaAnos + 1
                        ParaMeses = ParaMeses - 12
                    End If
                Loop

                ' The end date is built as dd/mm/yyyy text from the three parts. For the 400-day
                ' example it is 15/02/2021.
                ParaDtFim = Format6(ParaNrdias, "00", 0, 0) & "/" & Format6(ParaMeses, "00", 0, 0) & "/" & Format6(ParaAnos, "0000", 0, 0)

                '-- tempo
                ParaMes = DateDiff6("m", pDtIni, ParaDtFim)
                ' Whole years are taken only when the month count is above 12. From 10/01/2020 to
                ' 15/02/2021 this is 13 months, so 1 year, and counting restarts from 10/01/2021.
                If ParaMes > 12 Then
                    ParaAno = ParaMes \ 12
                End If
                If ParaAno > 0 Then
                    ParaDtIni = DateAdd6("yyyy", ParaAno, pDtIni)
                Else
                    ParaDtIni = pDtIni
                End If

                ' Remaining months after the years: 10/01/2021 to 15/02/2021 is 1 month, which
                ' moves the counting point to 10/02/2021.
                ParaMes = DateDiff6("m", ParaDtIni, ParaDtFim)
                ParaDtIni = DateAdd6("m", ParaMes, ParaDtIni)

                ' The month count goes by calendar boundaries and can overshoot when the start day
                ' is later than the end day. Stepping back one month corrects it.
                If Format6(ParaDtIni, "yyyy/mm/dd", 0, 0) > Format6(ParaDtFim, "yyyy/mm/dd", 0, 0) Then
                    ParaDtIni = DateAdd6("m", -1, ParaDtIni)
                    ParaMes -= 1
                    ' A count of -1 means the year step itself overshot. Years and months are then
                    ' recounted up to one month before the end.
                    If ParaMes = -1 Then
                        ParaMes = DateDiff6("m", pDtIni, DateAdd6("m", -1, ParaDtFim))
                        ParaAno = ParaMes \ 12
                        ParaDtIni = DateAdd6("yyyy", ParaAno, pDtIni)
                        ParaMes = DateDiff6("m", ParaDtIni, DateAdd6("m", -1, ParaDtFim))
                        ParaDtIni = DateAdd6("m", ParaMes, ParaDtIni)
                    End If
                End If


                ' Rest days run from the counting point to the end, minus one. In the example
                ' 10/02/2021 to 15/02/2021 gives 4. Equal dates would give -1 and are raised to 0
                ' next.
                ParaDias = DateDiff6("d", ParaDtIni, ParaDtFim) - 1

                'Se dias for negativo pq as datas são iguais
                If ParaDias < 0 Then ParaDias = 0

                If ParaTotalDias = ParaDias Then ParaDias = 0

                RetornaDataFimINSSAL = Format6(ParaNrdias, "00", 0, 0) & "/" & Format6(ParaMeses, "00", 0, 0) & "/" & Format6(ParaAnos, "0000", 0, 0)

                ' For 10/01/2020 plus 400 days this returns "15/02/2021@400@1@1@4".
                RetornaDataFimINSSAL = RetornaDataFimINSSAL & "@" & pNrDias & "@" & ParaAno & "@" & ParaMes & "@" & ParaDias

            End If

        ElseIf pRetorna = "nrDias" Then
            ' nrDias mode returns "null@total@years@months@days", where total = years*365 +
            ' months*30 + days.
            RetornaDataFimINSSAL = ""
            If IsDate6(pDtIni) And IsDate6(PdtFim) Then
                ' Years and months come from the difference of the year and month parts. When the
                ' end month is earlier, a year is borrowed as 12 months.
                ParaAno = (Year(PdtFim) - Year(pDtIni))
                If Month(pDtIni) > Month(PdtFim) Then
                    ParaAno -= 1
                    ParaMes = (12 - Month(pDtIni)) + Month(PdtFim)
                Else
                    ParaMes = (Month(PdtFim) - Month(pDtIni))
                End If
                If ParaAno < 0 Then ParaAno = 0
                If ParaMes < 0 Then
                    ParaMes = 0
                End If
                Do While True
                    If ParaMes <= 11 Then
                        Exit Do
                    Else
                        ParaAno = ParaAno + 1
                        ParaMes = ParaMes - 12
                    End If
                Loop

                If ParaAno < 0 Then
                    ParaAno = 0
                End If
                If ParaMes < 0 Then
                    ParaMes = 0
                End If

                ' When the end day is earlier than the start day, a month is borrowed at 30 days.
                ' For 15/03/2020 to 10/05/2021: 1 year, 2-1 = 1 month, and (30-15)+10 = 25 days.
                If Day(pDtIni) > Day(PdtFim) Then
                    ParaMes -= 1
                    ParaDias = (30 - Day(pDtIni)) + Day(PdtFim)
                Else
                    ParaDias = (Day(PdtFim) - Day(pDtIni))
                End If
                If ParaDias < 0 Then
                    ParaAno = 0
                End If
                If ParaMes < 0 Then
                    ParaMes = 0
                End If
                ' A difference of 30 days becomes one more month. For example, 01/01 to 31/01
                ' gives 30 days, which turns into 1 month and 0 days.
                If ParaDias > 29 Then
                    ParaMes += 1
                    ParaDias = ParaDias - 30
                End If
                If ParaDias < 0 Then
                    ParaAno = 0
                End If

                ' Total on the 365/30 basis. The example above gives 365 + 30 + 25 = 420.
                If ParaAno > 0 Then
                    ParaTotalDias = ParaAno * 365
                End If
                If ParaMes > 0 Then
                    ParaTotalDias = ParaTotalDias + (ParaMes * 30)
                End If
                If ParaDias > 0 Then
                    ParaTotalDias = ParaTotalDias + ParaDias
                End If

                ' When there are no whole years or months, the days are already the whole total
                ' and the days field is cleared. For 01/03 to 20/03 this returns "null@19@0@0@0".
                If ParaTotalDias = ParaDias Then
                    ParaDias = 0
                End If

                'Monta retorno
                RetornaDataFimINSSAL = "null"
                ' The fields are joined with "@" so callers can split them. The example gives
                ' "null@420@1@1@25".
                RetornaDataFimINSSAL = RetornaDataFimINSSAL & "@" & ParaTotalDias & "@" & ParaAno & "@" & ParaMes & "@" & ParaDias

            End If
        End If

    End Function
    ''' <summary>
    ''' Measures the period from pDtIni to PdtFim and returns "total@years@months@days". PTipo 1
    ''' uses the 365/30 convention, the same as the nrDias mode of RetornaDataFimINSSAL. Any other
    ''' PTipo uses calendar months and inclusive calendar days. It returns "" unless both values are
    ''' dates.
    ''' </summary>
    Public Function RetornaDiasCorridosAL(ByVal pDtIni As String, ByVal PdtFim As String, ByVal PTipo As Short) As String

        Dim ParaQtdMeses As Double
        Dim ParaAno As Double
        Dim ParaMes As Double
        Dim ParaDias As Double
        Dim ParaDtIni As String

        'Retorno do tempo em dias, meses, anos e dias
        RetornaDiasCorridosAL = ""

        ParaAno = 0
        ParaMes = 0
        ParaDias = 0
        ParaQtdMeses = 0
        ParaDtIni = ""


        'Valida dtinicio not null , dtfim not null
        If IsDate6(PdtFim) And IsDate6(pDtIni) Then

            'dias
            If PTipo = 1 Then
                ' Same arithmetic as the nrDias mode of RetornaDataFimINSSAL, without the leading
                ' "null" field. Keep the two in step when changing either one.
                ParaAno = (Year(PdtFim) - Year(pDtIni))
                If Month(pDtIni) > Month(PdtFim) Then
                    ParaAno -= 1
                    ParaMes = (12 - Month(pDtIni)) + Month(PdtFim)
                Else
                    ParaMes = (Month(PdtFim) - Month(pDtIni))
                End If
                If ParaAno < 0 Then ParaAno = 0
                If ParaMes < 0 Then
                    ParaMes = 0
                End If
                Do While True
                    If ParaMes <= 11 Then
                        Exit Do
                    Else
                        ParaAno = ParaAno + 1
                        ParaMes = ParaMes - 12
                    End If
                Loop

                If ParaAno < 0 Then
                    ParaAno = 0
                End If
                If ParaMes < 0 Then
                    ParaMes = 0
                End If

                If Day(pDtIni) > Day(PdtFim) Then
                    ParaMes -= 1
                    ParaDias = (30 - Day(pDtIni)) + Day(PdtFim)
                Else
                    ParaDias = (Day(PdtFim) - Day(pDtIni))
                End If
                If ParaDias < 0 Then
                    ParaAno = 0
                End If
                If ParaMes < 0 Then
                    ParaMes = 0
                End If
                If ParaDias > 29 Then
                    ParaMes += 1
                    ParaDias = ParaDias - 30
                End If
                If ParaDias < 0 Then
                    ParaAno = 0
                End If

                If ParaAno > 0 Then
                    ParaQtdMeses = ParaAno * 365
                End If
                If ParaMes > 0 Then
                    ParaQtdMeses = ParaQtdMeses + (ParaMes * 30)
                End If
                If ParaDias > 0 Then
                    ParaQtdMeses = ParaQtdMeses + ParaDias
                End If

                If ParaQtdMeses = ParaDias Then
                    ParaDias = 0
                End If

                ' For 15/03/2020 to 10/05/2021 this gives "420@1@1@25", where 420 = 365 + 30 + 25.
                RetornaDiasCorridosAL = ParaQtdMeses & "@" & ParaAno & "@" & ParaMes & "@" & ParaDias
            Else
                '-- meses
                ParaMes = DateDiff6("m", pDtIni, PdtFim)
                ' Years are taken only above 12 months. From 01/01/2020 to 01/01/2021 there are 12
                ' months, so years stays 0 and months is 12.
                If ParaMes > 12 Then ParaAno = ParaMes \ 12
                If ParaAno > 0 Then
                    ParaDtIni = DateAdd6("yyyy", ParaAno, pDtIni)
                Else
                    ParaDtIni = pDtIni
                End If

                ParaMes = DateDiff6("m", ParaDtIni, PdtFim)
                ' The counting point is moved forward by the remaining months. Overshooting past
                ' PdtFim is undone just below.
                ParaDtIni = DateAdd6("m", ParaMes, ParaDtIni)

                If Format6(ParaDtIni, "yyyy/mm/dd", 0, 0) > Format6(PdtFim, "yyyy/mm/dd", 0, 0) Then
                    ParaDtIni = DateAdd6("m", -1, ParaDtIni)
                    ParaMes -= 1
                    ' -1 means the year step overshot. For 20/03/2020 to 10/03/2022, 24 months
                    ' gives 2 years, and 20/03/2022 is past the end. The recount up to 10/02/2022
                    ' gives 23 months, which is 1 year and 11 months, from 20/02/2022.
                    If ParaMes = -1 Then
                        ParaMes = DateDiff6("m", pDtIni, DateAdd6("m", -1, PdtFim))
                        ParaAno = ParaMes \ 12
                        ParaDtIni = DateAdd6("yyyy", ParaAno, pDtIni)
                        ParaMes = DateDiff6("m", ParaDtIni, DateAdd6("m", -1, PdtFim))
                        ParaDtIni = DateAdd6("m", ParaMes, ParaDtIni)
                    End If
                End If


                ' Rest days are inclusive. In the example above, 20/02/2022 to 10/03/2022 gives
                ' 18+1 = 19.
                ParaDias = DateDiff6("d", ParaDtIni, PdtFim) + 1

                '-- dias corridos
                ParaQtdMeses = DateDiff6("d", pDtIni, PdtFim) + 1

                ' When the whole period is just days, the days field is cleared. For 01/03 to
                ' 20/03 this returns "20@0@0@0". A one-day period keeps its 1 and returns
                ' "1@0@0@1".
                If ParaQtdMeses = ParaDias And ParaDias <> 1 Then
                    ParaDias = 0
                End If

                RetornaDiasCorridosAL = ParaQtdMeses & "@" & ParaAno & "@" & ParaMes & "@" & ParaDias
            End If
        End If

    End Function
    ''' <summary>
    ''' For each employee picked by dadosSelecaoFuncionario, this gathers dated periods from the
    ''' history tables that match the configured integration types. It then inserts a
    ''' MovimentoAtoLegal row for each new period, or updates the existing one, all inside one
    ''' transaction opened before the employee loop.
    ''' </summary>
    Public Sub GeraMovimentoIntegracaoAtoLegal(ByVal dadosSelecaoFuncionario As Seleciona)

        Dim ParaIntegracao As Short
        ' Slots 1-12 hold one configured integration type each. campo1 is the first digit of the
        ' type, campo2 its "digit+code," text, campo3 its cdtipoEfetividade and campo4 the type
        ' code. Slot 0 is never read.
        Dim ParaTipoEfetividade(12) As typQualquer
        ' Lookup from cdTipoIntegracao to a slot in ParaTipoEfetividade. Any code not listed below
        ' maps to slot 0 and is ignored.
        Dim ParaICols(90) As Short
        Dim snpDados As VBLibrary.DAORecordset
        Dim ParaPeriodo(1) As Double
        Dim ParaContador As Integer
        Dim indice As Short
        Dim TotalDias As Double
        Dim ParaTotalDiasComposicao As Double
        ' One entry per collected period. campo1 is the movement-type digit, campo2 the
        ' efetividade type, campo3 and campo4 the start and end as dd/mm/yyyy, and campo5 the
        ' integration type (only for 12-14). Index 0 is never used.
        Dim cArray() As typQualquer

        '-- cria objeto recordset
        glbSQL = "Select * from TipoEfetividade"
        ' Only efetividade types linked to an integration are loaded.
        glbSQL = glbSQL & " where cdTipoIntegracao > 0"

        '-- cria o SnapShot
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then

            '-- preenche matrix com tipo de efetividade
            ParaICols(10) = 1
            ' These twelve assignments are the only integration types handled. A new type needs a
            ' slot here, a larger ParaTipoEfetividade and a Case below.
            ParaICols(11) = 2
            ParaICols(12) = 3
            ParaICols(13) = 4
            ParaICols(14) = 5
            ParaICols(30) = 6
            ParaICols(31) = 7
            ParaICols(50) = 8
            ParaICols(60) = 9
            ParaICols(61) = 10
            ParaICols(80) = 11
            ParaICols(90) = 12

            Do While Not glbSnapShot.EOF

                ' campo1 keeps the first digit of the two-digit type. For example, 10-14 give "1",
                ' 30 and 31 give "3", and 60 and 61 give "6". This digit is later written as
                ' cdTipoMovimentoAto.
                ParaTipoEfetividade(ParaICols(glbSnapShot("cdTipoIntegracao").Value)).campo1 = Mid$(Format6(glbSnapShot("cdTipoIntegracao").Value, "00", 0, 0), 1, 1)
                ' campo2 is rebuilt from campo1 on each row, not appended. Type 50 with code 7
                ' gives "50007,". A later row with the same type replaces every field of the slot.
                ParaTipoEfetividade(ParaICols(glbSnapShot("cdTipoIntegracao").Value)).campo2 = ParaTipoEfetividade(ParaICols(glbSnapShot("cdTipoIntegracao").Value)).campo1 & Format6(glbSnapShot("cdIntegracao").Value, "0000", 0, 0) & ","
                ParaTipoEfetividade(ParaICols(glbSnapShot("cdTipoIntegracao").Value)).campo3 = glbSnapShot("cdtipoEfetividade").Value
                ParaTipoEfetividade(ParaICols(glbSnapShot("cdTipoIntegracao").Value)).campo4 = glbSnapShot("cdTipoIntegracao").Value

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()
            '-- cria acesso ao progresso 

            glbBotaoCancela = -1

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            '-- le os funcionarios do parametro de selecao - funcionarios
            glbSQL = "Select * from Funcionario"
            glbSQL = glbSQL & " where cdMatricula > 0"
            ' funSQLSelecao adds the selection filter after "cdMatricula > 0", so its text must
            ' start with a connector such as "and".
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            ' Employees are read into their own snpDados because the per-period queries below
            ' reuse glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma, snpDados) Then

                glbBotaoCancela = -1

                If Not snpDados.EOF Then
                    ' The progress window is created only when there are employees to process.
                    InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
                End If

                ' Every insert and update for all employees belongs to this single transaction,
                ' which is committed after the loop.
                supBeginTrans()

                Do While Not snpDados.EOF

                    ParaContador += 1

                    If InstanciaProgressoAtualiza("", "Atualizando", "Movimento de Efetividade ", ParaContador & " de " & snpDados.RecordCount, 0) Then
                        '.destroi objeto criado
                    End If

                    DoEvents6()

                    ' glbRelatorioCancelado is set outside this routine. Confirming leaves the
                    ' employee loop but still reaches supCommitTrans, so the employees already
                    ' processed stay saved. Declining rebuilds the progress window and goes on.
                    If glbRelatorioCancelado Then
                        If supFMsgBox("Confirma Cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                            Exit Do
                        Else
                            glbRelatorioCancelado = False
                            InstanciaProgressoDestroi()
                            InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
                            If InstanciaProgressoAtualiza("", "Atualizando", "Movimento de Efetividade ", ParaContador & " de " & snpDados.RecordCount, 0) Then
                                '.destroi objeto criado
                            End If
                        End If
                    End If

                    ' The period list starts empty for each employee. Index 0 is a placeholder, so
                    ' real periods start at 1.
                    ReDim cArray(0)
                    indice = 1
                    ' Each slot from 1 to 12 is visited, and slots with no configured type (empty
                    ' campo1) are skipped.
                    Do While indice <= UBound6(ParaTipoEfetividade, 1)
                        If Not ParaTipoEfetividade(indice).campo1 = "" Then
                            ' campo4 holds the integration type code, which selects the history
                            ' source below.
                            ParaIntegracao = Val(ParaTipoEfetividade(indice).campo4)

                            Select Case ParaIntegracao
                                Case 10
                                    'Admissão tem que gerar tipo
                                    '-- insere o contrato como primeiro ato
                                    ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                    ' Admission is recorded as a single period from dtAdmissao to
                                    ' today.
                                    cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                    cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                    cArray(UBound6(cArray, 1)).campo3 = Format6(snpDados("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)
                                    cArray(UBound6(cArray, 1)).campo4 = Format6(Today, "dd/mm/yyyy", 0, 0)

                                Case 11
                                    'Tempo de serviço
                                    glbSQL = "Select * from HistoricoTempoServicoContr"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value

                                    '-- cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ' Rows whose dtDe equals 01/01/1900 are skipped and
                                            ' produce no period.
                                            If glbSnapShot("dtDe").Value <> "01/01/1900" Then
                                                ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                                cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                                cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                                cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtDe").Value, "dd/mm/yyyy", 0, 0)
                                                cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("dtAte").Value, "dd/mm/yyyy", 0, 0)
                                            End If
                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 12, 13, 14
                                    'Tempo a vista, vale
                                    glbSQL = "SELECT * FROM HISTORICO_TEMPO_SERVICO_REVERSAO "
                                    glbSQL = glbSQL & " WHERE CD_MATRICULA = " & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & " AND SQ_CONTRATO = " & snpDados("sqContrato").Value
                                    ' Integration type 12 reads movement type 1, 13 reads 3, and
                                    ' 14 reads 2.
                                    glbSQL = glbSQL & " AND CD_TIPO_MOVIMENTO = " & IIf(ParaIntegracao = 12, 1, IIf(ParaIntegracao = 13, 3, 2))

                                    '-- cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("DT_DE").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("DT_ATE").Value, "dd/mm/yyyy", 0, 0)
                                            ' Only these three types set campo5. Later it becomes
                                            ' SqMovimento, so their periods are keyed apart from
                                            ' other periods with the same start.
                                            cArray(UBound6(cArray, 1)).campo5 = ParaTipoEfetividade(indice).campo4
                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If


                                Case 30
                                    'Altera cargo
                                    'aglutinar campo4
                                    'pega contrato.dtalteracao=grupo.inicio  / proximo grupo.dtalteaco - 1
                                    'historicocpf  (puxar do contrato -admissao / rescisao)
                                    glbSQL = "Select * from HistoricoCargo"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    glbSQL = glbSQL & "   order by dtValidade"

                                    '-- cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        ' The job history is read in dtValidade order. The first
                                        ' row read ends today, and each later row ends on the day
                                        ' before the previous row's dtValidade, carried in
                                        ' glbParametro.
                                        glbParametro = Format6(Today, "dd/mm/yyyy", 0, 0)
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtValidade").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbParametro, "dd/mm/yyyy", 0, 0)

                                            glbParametro = DateAdd6("d", -1, glbSnapShot("dtValidade").Value)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 31
                                    glbSQL = "Select * from MovimentoFuncao"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    glbSQL = glbSQL & "   order by dtInicio"

                                    '-- cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("dtFim").Value, "dd/mm/yyyy", 0, 0)
                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 50
                                    'Gera faltas afastamento e licenças
                                    'Montar a Fundamentação legal de acordo com o códigos de afastamentos, licenças e suspensões.
                                    'aglutina as ausencias referente ao periodo de concessao da ferias
                                    'gravar o id da integração origem para utilizar no documento a fundamentação legal 
                                    'deverá ser gravada o id do campo ocorrência que será origem do documento / utilizar array com id's
                                    glbSQL = "Select * from HistoricoAfastamento"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    ' The IN list is campo2 without its trailing comma. For type
                                    ' 50 with code 7, campo2 is "50007,", so the filter is
                                    ' "in(50007)".
                                    glbSQL = glbSQL & "   and CdMotivoAfastamento in(" & Mid$(ParaTipoEfetividade(indice).campo2, 1, Len6(ParaTipoEfetividade(indice).campo2) - 1) & ")"

                                    '-- cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0)
                                            If IsDate6(glbSnapShot("dtFimAfastamento").Value) Then
                                                cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("dtFimAfastamento").Value, "dd/mm/yyyy", 0, 0)
                                            Else
                                                ' An absence with no end date is counted up to
                                                ' today.
                                                cArray(UBound6(cArray, 1)).campo4 = Format6(Today, "dd/mm/yyyy", 0, 0)
                                            End If
                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 60
                                    '-- Declarações não serão geradas no EFE
                                    'Outras Integraçãoes - Datas de validade variaveis.
                                    'Deficiência / Vinculação pessoa com deficiencia / trabalhador aprendiz.

                                    'cria objeto recordset
                                    glbSQL = "Select * from MovimentoFixo"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    glbSQL = glbSQL & "   order by DtInicioValidade"

                                    'cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 61
                                    '-- gera datas para a integração de Horario Flexivel e Turma Especial

                                    'cria objeto recordset
                                    glbSQL = "Select * from HistoricoFaixaTempo"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    glbSQL = glbSQL & "   order by dtInicioPeriodo"

                                    'cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("DtFechamento").Value, "dd/mm/yyyy", 0, 0)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 80
                                    'Ferias - aglutiar os eventos folha....

                                    'Gera usando ato legal - periodo de férias e abono financeiro - tabela diferente
                                    glbSQL = "Select * from PeriodoConcessao"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    ' Concession periods whose InTipoConcessao is 'R' are
                                    ' excluded.
                                    glbSQL = glbSQL & "   and InTipoConcessao <> 'R'"
                                    glbSQL = glbSQL & "   order by DtInicioConcessao"

                                    'cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("DtFimConcessao").Value, "dd/mm/yyyy", 0, 0)

                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                                Case 90
                                    '-- 'Justificativa de Faltas
                                    'utilizar codigo de ausencia correspondente ao codigo do afastamento
                                    'É definida a origem conforme codigo de afastamento 
                                    'pegar o id da integração com base no codigo do afastamento
                                    'existe a possibilidade de parcelar a ausência????????
                                    'condições: data inicio / data fim igual ao afastamento / data fim nulo é a data atual
                                    'condições para usar código de afastamento: data fim da ausencia nullo ou <= afastamento
                                    'condições para usar código de ausência: data fim da ausencia < data atual
                                    glbSQL = "Select * from MovimentoFrequencia"
                                    glbSQL = glbSQL & " where cdMatricula =" & snpDados("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqContrato =" & snpDados("sqContrato").Value
                                    ' Same IN list built from campo2 as for type 50, here matched
                                    ' against CdAusencia.
                                    glbSQL = glbSQL & "   and CdAusencia in(" & Mid$(ParaTipoEfetividade(indice).campo2, 1, Len6(ParaTipoEfetividade(indice).campo2) - 1) & ")"

                                    '-- cria o SnapShot
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then
                                        Do While Not glbSnapShot.EOF
                                            ReDim Preserve cArray(UBound6(cArray, 1) + 1)
                                            cArray(UBound6(cArray, 1)).campo1 = ParaTipoEfetividade(indice).campo1
                                            cArray(UBound6(cArray, 1)).campo2 = ParaTipoEfetividade(indice).campo3
                                            cArray(UBound6(cArray, 1)).campo3 = Format6(glbSnapShot("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                                            cArray(UBound6(cArray, 1)).campo4 = Format6(glbSnapShot("dtFim").Value, "dd/mm/yyyy", 0, 0)
                                            glbSnapShot.MoveNext()
                                        Loop

                                        glbSnapShot.Close()
                                    Else
                                        Exit Sub
                                    End If

                            End Select

                        End If
                        indice += 1
                    Loop

                    '-- faz o relacionamento das integrações
                    For indice = 1 To UBound6(cArray, 1)
                        '-- efetividade
                        ParaIntegracao = 0
                        ' SqMovimento is 12, 13 or 14 for periods from the reversal history and 0
                        ' for all others.
                        If Val(cArray(indice).campo5) = 12 Then
                            ParaIntegracao = 12
                        ElseIf Val(cArray(indice).campo5) = 13 Then
                            ParaIntegracao = 13
                        ElseIf Val(cArray(indice).campo5) = 14 Then
                            ParaIntegracao = 14
                        End If

                        '-- busca o movimento idependente de estar gerada ou nao no banco e atualiza (a msg de erro nao sera dada em caso de duplicidade)
                        glbSQL = "Select * from MovimentoAtoLegal "
                        glbSQL = glbSQL & " WHERE CdMatricula = " & snpDados("cdMatricula").Value
                        glbSQL = glbSQL & " AND SqContrato = " & snpDados("sqContrato").Value
                        ' A movement is identified by contract, start date, movement-type digit
                        ' and SqMovimento. A period matching an existing row updates it instead of
                        ' adding a duplicate.
                        glbSQL = glbSQL & " AND DtInicioValidade = #" & Format6(cArray(indice).campo3, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND cdTipoMovimentoAto = " & Val(cArray(indice).campo1)
                        glbSQL = glbSQL & " AND SqMovimento = " & ParaIntegracao

                        '-- cria o SnapShot
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma) Then

                            ' EOF means no movement exists yet, so an INSERT is built. Otherwise
                            ' an UPDATE refreshes the efetividade type, occurrence count and end
                            ' date.
                            If glbSnapShot.EOF Then
                                '-- se nao achou o movimento, então compõe o insert

                                '-- compõe o insert da tabela de acordo com os campos da tabela
                                glbSQL = "INSERT INTO MovimentoAtoLegal ("
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "cdTipoMovimentoAto, "
                                glbSQL = glbSQL & "dtInicioValidade, "
                                glbSQL = glbSQL & "SqMovimento, "
                                glbSQL = glbSQL & "cdReferencia, "
                                glbSQL = glbSQL & "DtFinalValidade, "
                                glbSQL = glbSQL & "NrOcorrencia, "
                                glbSQL = glbSQL & "cdTipoDocumentoLegal, "
                                glbSQL = glbSQL & "DtAnoDocumentoLegal, "
                                glbSQL = glbSQL & "NrDocumentoLegal, "
                                glbSQL = glbSQL & "cdTipoEfetividade, "
                                glbSQL = glbSQL & "cdAtoPessoal,"
                                glbSQL = glbSQL & "dsObservacao,"
                                glbSQL = glbSQL & "cdFundamentacaoLegal,"
                                glbSQL = glbSQL & "dsMovimentoAtoLegal,"
                                glbSQL = glbSQL & "NrDias, "
                                glbSQL = glbSQL & "inApuracaoINSS, "
                                glbSQL = glbSQL & "nrDiasINSS, "
                                glbSQL = glbSQL & "nrMesesINSS, "
                                glbSQL = glbSQL & "nrAnosINSS, "
                                glbSQL = glbSQL & "nrOcorrenciaINSS, "
                                glbSQL = glbSQL & "nrDiasSIS, "
                                glbSQL = glbSQL & "nrMesesSIS, "
                                glbSQL = glbSQL & "nrAnosSIS "
                                glbSQL = glbSQL & ")"

                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & snpDados("cdMatricula").Value & ", "
                                glbSQL = glbSQL & snpDados("sqContrato").Value & ", "
                                glbSQL = glbSQL & Val(cArray(indice).campo1) & ", "
                                glbSQL = glbSQL & "#" & Format6(cArray(indice).campo3, "mm/dd/yyyy", 0, 0) & "#, "
                                glbSQL = glbSQL & ParaIntegracao & ", "
                                glbSQL = glbSQL & "' ', "			'cdReferencia
                                glbSQL = glbSQL & "#" & Format6(cArray(indice).campo4, "mm/dd/yyyy", 0, 0) & "#, "			'DtFinalValidade
                                ' NrOcorrencia on insert is the calendar-month difference between
                                ' start and end.
                                glbSQL = glbSQL & DateDiff6("m", cArray(indice).campo3, cArray(indice).campo4) & ", "	'NrOcorrencia
                                glbSQL = glbSQL & "0, "		'cdTipoDocumentoLegal
                                glbSQL = glbSQL & "#" & Year(cArray(indice).campo3) & "#, "		  		'DtAnoDocumentoLegal
                                glbSQL = glbSQL & "0, "		'NrDocumentoLegal
                                glbSQL = glbSQL & Val(cArray(indice).campo2) & ", "			'cdTipoEfetividade
                                glbSQL = glbSQL & "0, "		'cdAtoPessoal,
                                glbSQL = glbSQL & "' ', "	'dsObservacao,
                                glbSQL = glbSQL & "0, "	    'cdFundamentacaoLegal,
                                glbSQL = glbSQL & "' ',"	'dsMovimentoAtoLegal,
                                'NrDias,
                                glbItemSelect = BuscaDescricao("TipoEfetividade", Val(cArray(indice).campo2), "cdTipoEfetividade", "inApuracaoINSS", "")
                                If IsDate6(cArray(indice).campo4) Then
                                    If Val(glbItemSelect) = 1 Then
                                        glbItemSelect = RetornaDiasCorridosAL(cArray(indice).campo3, cArray(indice).campo4, 1)
                                    Else
                                        glbItemSelect = RetornaDiasCorridosAL(cArray(indice).campo3, cArray(indice).campo4, 0)
                                    End If

                                    ' The three supRetiraRetorno calls, and the later read of
                                    ' glbItemSelect, must stay in this order. The columns below
                                    ' take their values from them by position.
                                    ParaPeriodo(1) = supRetiraRetorno()
                                    ParaPeriodo(0) = supRetiraRetorno()
                                    TotalDias = supRetiraRetorno()
                                    ParaTotalDiasComposicao = glbItemSelect

                                    glbSQL = glbSQL & ParaPeriodo(1) & ","             'NrDias
                                    ' Whenever an end date is present, the INSS flag column is
                                    ' written as 1. The looked-up flag only chose the counting
                                    ' mode above.
                                    glbSQL = glbSQL & "1" & ","								  'inapuracaoINSS
                                    glbSQL = glbSQL & ParaTotalDiasComposicao & ","       'NrDias INSS
                                    glbSQL = glbSQL & TotalDias & ","               'Meses INSS
                                    glbSQL = glbSQL & ParaPeriodo(0) & ","             'Anos INSS

                                    ' nrOcorrenciaINSS uses the same calendar-month difference as
                                    ' NrOcorrencia.
                                    glbSQL = glbSQL & DateDiff6("m", cArray(indice).campo3, cArray(indice).campo4) & ","	'NrOcorrência

                                    ' The SIS columns always come from calendar counting (mode 0),
                                    ' whatever the INSS mode was.
                                    glbItemSelect = RetornaDiasCorridosAL(cArray(indice).campo3, cArray(indice).campo4, 0)

                                    ParaPeriodo(1) = supRetiraRetorno()
                                    ParaPeriodo(0) = supRetiraRetorno()
                                    TotalDias = supRetiraRetorno()
                                    ParaTotalDiasComposicao = glbItemSelect

                                    glbSQL = glbSQL & ParaTotalDiasComposicao & ","       'DiasMes SIS
                                    glbSQL = glbSQL & TotalDias & ","                 '-- Meses SIS 
                                    glbSQL = glbSQL & ParaPeriodo(0)                  '-- Anos SIS

                                Else

                                    ' Without a valid end date, every count column is written as
                                    ' 0, still nine values in column order.
                                    ParaPeriodo(1) = 0
                                    ParaPeriodo(0) = 0
                                    TotalDias = 0
                                    ParaTotalDiasComposicao = 0

                                    glbSQL = glbSQL & "0,"
                                    glbSQL = glbSQL & "0,"
                                    glbSQL = glbSQL & ParaTotalDiasComposicao & ","     'DiasMes Mês ultimo periodo
                                    glbSQL = glbSQL & TotalDias & ","               '-- Meses do ultimo periodo
                                    glbSQL = glbSQL & ParaPeriodo(0) & ","             '-- Anos do ultimo periodo
                                    glbSQL = glbSQL & ParaPeriodo(1) & ","             'NrDias INSS
                                    glbSQL = glbSQL & ParaTotalDiasComposicao & ","     'DiasMes Mês ultimo periodo
                                    glbSQL = glbSQL & TotalDias & ","               '-- Meses do ultimo periodo
                                    glbSQL = glbSQL & ParaPeriodo(0)                 '-- Anos do ultimo periodo
                                End If

                                glbSQL = glbSQL & ")"


                            Else
                                '-- se achou o movimento, então compõe o acerto da ocorrencia
                                glbSQL = "Update MovimentoAtoLegal set "
                                glbSQL = glbSQL & " CdTipoEfetividade =" & Val(cArray(indice).campo2)
                                ' The update stores the month difference plus one. For example,
                                ' 15/03/2021 to 10/05/2021 differ by 2 months, so 3 is stored.
                                glbSQL = glbSQL & ", NrOcorrencia =" & DateDiff6("m", cArray(indice).campo3, cArray(indice).campo4) + 1
                                glbSQL = glbSQL & ", DtFinalValidade = #" & Format6(cArray(indice).campo4, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " WHERE CdMatricula = " & snpDados("cdMatricula").Value
                                glbSQL = glbSQL & " AND SqContrato = " & snpDados("sqContrato").Value
                                glbSQL = glbSQL & " AND DtInicioValidade = #" & Format6(cArray(indice).campo3, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND cdTipoMovimentoAto = " & Val(cArray(indice).campo1)
                                glbSQL = glbSQL & " AND SqMovimento = " & ParaIntegracao

                            End If

                            ' A failed insert or update ends the routine at once, before the
                            ' commit and cleanup at the end.
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAppend, glbPlataforma) Then
                                Exit Sub
                            End If

                            ' This closes the lookup recordset that decided between insert and
                            ' update.
                            glbSnapShot.Close()

                        Else
                            Exit Sub
                        End If

                    Next indice

                    snpDados.MoveNext()

                Loop

                ' Reached after the last employee or after a confirmed cancel. It commits
                ' everything written since supBeginTrans.
                supCommitTrans()

                '-- fecha dados
                snpDados.Close()

                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                InstanciaProgressoDestroi()

                glbBotaoCancela = 0

            End If

        End If

    End Sub
    ''' <summary>
    ''' Splits a "code,level" value at its first comma. It returns the code and puts the rest into
    ''' parNivelRetorno. For example, "12,3" returns "12" with level "3". Without a comma it returns
    ''' the right-trimmed value with level "0".
    ''' </summary>
    Public Function TiraMascaraAto(ByVal parCampo As String, ByRef parNivelRetorno As String) As String

        Dim Codigo As String
        Dim PosX As Short

        Codigo = ""
        Try
            TiraMascaraAto = parCampo
            parNivelRetorno = "0"
            ' The comma position is taken before trimming. Trimming only removes trailing spaces,
            ' so the position still holds for the trimmed text.
            PosX = InStr(parCampo, ",")
            parCampo = RTrim$(parCampo)
            If PosX > 0 Then
                Codigo = Mid$(parCampo, 1, PosX - 1)
                parNivelRetorno = Mid$(parCampo, PosX + 1, Len6(parCampo))
            Else
                Codigo = parCampo
                parNivelRetorno = "0"
            End If
            TiraMascaraAto = Codigo
        Catch ex As Exception
            ' On an error the message is shown and the return value stays the untouched parCampo
            ' set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Returns DsTexto for one cdTexto. It returns "" when there is no such row or the query fails.
    ''' </summary>
    Public Function BuscaTexto(ByVal Ptexto As Short) As String
        BuscaTexto = ""
        glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Ptexto
        Dim snptexto As VBLibrary.DAORecordset
        ' A local recordset is used, so glbSnapShot is left as it was for the caller.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenStatic, glbPlataforma, snptexto) Then
            If snptexto.RecordCount > 0 Then
                BuscaTexto = snptexto("dsTexto").Value
            End If
            snptexto.Close()
        End If
    End Function

End Module
