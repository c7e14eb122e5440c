' Prints the report of attendance-control occurrences. The caller sets the filter values through
' the properties; ImprimeRelatorio then builds the query with MontaSql, loads it into a container
' and passes it to the report object along with header variables and a logo. MontaSql joins a
' table in the work database, named by TabelaTemporaria, to the company database's occurrence and
' occurrence-type tables. LogotipoLer copies the stored logo into a temporary PNG file and returns
' its path. Failures and empty results are reported as text through TemErro and ObtemErro.
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Friend Class clsControleFrequenciaREL

    Private locTabelaTemporaria As String = ""

    Private locDT_INICIO As String = ""
    Private locDT_FIM As String = ""
    Private locIN_CONTRA_CHEQUE As Int16

    Private locSomenteMatriculacomlancamento As Int16
    Private locSomenteRegistroNaoVerificado As Int16
    Private locTipoOcorrencia As Int16
    Private locdsTipoOcorrencia As String = ""
    Private locRelatorioInstancia As SULibrary.clsRelatorioDesenvolvimento

    Private glfErro As String = ""

    ''' <summary>
    ''' Created on first read, so ImprimeRelatorio needs no setup; assigning Nothing makes the next
    ''' read create a new instance.
    ''' </summary>
    Private Property LocRelatorio As SULibrary.clsRelatorioDesenvolvimento
        Get
            If locRelatorioInstancia Is Nothing Then
                locRelatorioInstancia = New SULibrary.clsRelatorioDesenvolvimento
            End If
            Return locRelatorioInstancia
        End Get
        Set(ByVal vNewValue As SULibrary.clsRelatorioDesenvolvimento)
            locRelatorioInstancia = vNewValue
        End Set
    End Property

    Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function
    Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Names the work-database table that MontaSql reads employees from as W. It is concatenated
    ''' into the FROM clause, so it must be set before ImprimeRelatorio is called.
    ''' </summary>
    Public Property TabelaTemporaria As String
        Get
            TabelaTemporaria = locTabelaTemporaria
        End Get
        Set(ByVal vNewValue As String)
            locTabelaTemporaria = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Filter start date as text. MontaSql reformats it to mm/dd/yyyy for the query, while the
    ''' report variable DataDe shows it exactly as stored here.
    ''' </summary>
    Public Property DT_INICIO As String
        Get
            DT_INICIO = locDT_INICIO
        End Get
        Set(ByVal vNewValue As String)
            locDT_INICIO = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Filter end date as text, treated like DT_INICIO; the report shows it as DataAte.
    ''' </summary>
    Public Property DT_FIM As String
        Get
            DT_FIM = locDT_FIM
        End Get
        Set(ByVal vNewValue As String)
            locDT_FIM = vNewValue
        End Set
    End Property

    Public Property IN_CONTRA_CHEQUE As Int16
        Get
            IN_CONTRA_CHEQUE = locIN_CONTRA_CHEQUE
        End Get
        Set(ByVal vNewValue As Int16)
            locIN_CONTRA_CHEQUE = vNewValue
        End Set
    End Property

    Public Property SomenteMatriculacomlancamento As Int16
        Get
            SomenteMatriculacomlancamento = locSomenteMatriculacomlancamento
        End Get
        Set(ByVal vNewValue As Int16)
            locSomenteMatriculacomlancamento = vNewValue
        End Set
    End Property

    Public Property SomenteRegistroNaoVerificado As Int16
        Get
            SomenteRegistroNaoVerificado = locSomenteRegistroNaoVerificado
        End Get
        Set(ByVal vNewValue As Int16)
            locSomenteRegistroNaoVerificado = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Occurrence type ID to filter on. A value of 0 means all types, because MontaSql adds its
    ''' ID_TIPO conditions only when this is non-zero.
    ''' </summary>
    Public Property TipoOcorrencia As Int16
        Get
            TipoOcorrencia = locTipoOcorrencia

        End Get
        Set(ByVal vNewValue As Int16)
            locTipoOcorrencia = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Used only as the report variable TipoDeOcorrência, for display.
    ''' </summary>
    Public Property dsTipoOcorrencia As String
        Get
            dsTipoOcorrencia = locdsTipoOcorrencia

        End Get
        Set(ByVal vNewValue As String)
            locdsTipoOcorrencia = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Returns True only after the report has been shown. It returns False with a message in
    ''' glfErro when the query yields no rows, or when ControleDeFrequencia.mrt is not found in the
    ''' Relatorios folder under the application path.
    ''' </summary>
    Function ImprimeRelatorio(dadosSelecaoFuncionario As Seleciona) As Boolean

        Dim lcContainer As New SULibrary.clsContainer
        Dim lcRelatorio As String = ""
        Dim lcSQL As String = ""

        ImprimeRelatorio = False
        glfErro = ""

        lcSQL = MontaSql(dadosSelecaoFuncionario)
        lcContainer.LoadFromSQL(lcSQL)

        If lcContainer.EOF Then
            glfErro = "Não há ocorrências para a seleção atual!"
        Else
            If IsEXE() Then
                lcRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", "") & "\Relatorios\ControleDeFrequencia.mrt"
            Else
                lcRelatorio = App6.Path & If(Right(App6.Path, 1) <> "\", "\", "") & "..\..\" & "\Relatorios\ControleDeFrequencia.mrt"
            End If

            If Dir6(lcRelatorio) = "" Then
                glfErro = "Relatório não encontrado. Verifique se o arquivo se encontra em " & lcRelatorio
            Else
                LocRelatorio.AdicionaContainer("CF", lcContainer)

                LocRelatorio.CaminhoRelatorio = lcRelatorio
                LocRelatorio.ConfiguraVariavel("nmPrefeitura", glbNomeEmpresa)
                ' A value of "A" selects ordering by name. MontaSql applies the same test, so this
                ' caption matches the actual row order.
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    LocRelatorio.ConfiguraVariavel("ordenacao", "Nome")
                Else
                    LocRelatorio.ConfiguraVariavel("ordenacao", "Matrícula")
                End If

                LocRelatorio.ConfiguraVariavel("TipoDeOcorrência", locdsTipoOcorrencia)
                LocRelatorio.ConfiguraVariavel("DataDe", locDT_INICIO)
                LocRelatorio.ConfiguraVariavel("DataAte", locDT_FIM)


                LocRelatorio.ConfiguraVariavel("logo", LogotipoLer())
                ' These two variables are set to empty first, so they still have a value if the
                ' server query below fails or returns no row.
                LocRelatorio.ConfiguraVariavel("instanciasql", "")
                LocRelatorio.ConfiguraVariavel("database", "")
                ' @@SERVERNAME and DB_NAME() are SQL Server functions that return the server name
                ' and the current database of this connection.
                lcSQL = "Select (SELECT @@SERVERNAME) AS ServerName, (SELECT DB_NAME()) AS CurrentDatabase "
                Dim rsTemp As VBLibrary.DAORecordset
                If SULibrary.supConsultaSQL(lcSQL, SULibrary.djwOLEDB_Rápido,
                                             glbDatabaseEmpresaODBC, rsTemp) Then
                    If Not rsTemp.EOF Then
                        LocRelatorio.ConfiguraVariavel("instanciasql", rsTemp.Item("ServerName").Value)
                        LocRelatorio.ConfiguraVariavel("database", rsTemp.Item("CurrentDatabase").Value)
                    End If
                End If

                LocRelatorio.MostraRelatorio()

                ImprimeRelatorio = True
            End If

        End If

    End Function

    Private Function IsEXE() As Boolean
        Static Call_ja_feita As Boolean
        If Not Call_ja_feita Then
            Call_ja_feita = True
            IsEXE = Call_ja_feita
        End If
        Call_ja_feita = False
    End Function

    ''' <summary>
    ''' Builds the report query. The join limits occurrences to each employee's registration and
    ''' contract, and also to TipoOcorrencia when it is non-zero. The WHERE keeps an occurrence when
    ''' the filter's start or end date falls within its period; a missing start counts as 01/01/1900
    ''' and a missing end as 12/31/2999. For example, an occurrence from 03/10 to 03/20 is kept for
    ''' a filter of 03/15 to 04/30, because 03/15 lies inside it.
    ''' </summary>
    Private Function MontaSql(dadosSelecaoFuncionario As Seleciona) As String
        Dim lcSQL As String = "SELECT W.CD_MATRICULA,"

        Dim lcDBEmpresa As String = BancoDadosNomeFisico(glbCdEmpresa)

        lcSQL = lcSQL & " W.SQ_CONTRATO,"
        lcSQL = lcSQL & " W.nmPessoa,"
        lcSQL = lcSQL & " W.CD_LOTACAO,"
        lcSQL = lcSQL & " W.NM_LOTACAO,"

        lcSQL = lcSQL & " T.DS_TIPO,"
        lcSQL = lcSQL & " O.DS_OBSERVACAO,"

        ' CONVERT style 103 produces dd/mm/yyyy text, so the report receives the dates already
        ' formatted.
        lcSQL = lcSQL & " CONVERT(VARCHAR(10), O.DT_INICIO,103) as DT_INICIO,"
        lcSQL = lcSQL & " CONVERT(VarChar(10), O.DT_FIM,103) As DT_FIM"

        lcSQL = lcSQL & " FROM " & NomeDatabaseGPWork & ".DBO." & locTabelaTemporaria & " W "
        lcSQL = lcSQL & " INNER JOIN " & lcDBEmpresa & ".dbo.CONTROLE_FREQUENCIA_OCORRENCIA O ON (W.CD_MATRICULA = O.CD_MATRICULA and W.SQ_CONTRATO = O.SQ_CONTRATO "

        If Me.locTipoOcorrencia <> 0 Then
            lcSQL = lcSQL & " AND ID_TIPO = " & Me.locTipoOcorrencia
        End If

        lcSQL = lcSQL & ")"

        lcSQL = lcSQL & " INNER JOIN " & lcDBEmpresa & ".dbo.CONTROLE_FREQUENCIA_TIPO T ON (T.ID = O.ID_TIPO)"

        lcSQL = lcSQL & " Where #" & Format6(Me.locDT_INICIO, "mm/dd/yyyy") & "#" & " Between COALESCE(O.DT_INICIO,'01/01/1900') AND COALESCE(O.DT_FIM,'12/31/2999')"
        lcSQL = lcSQL & "    OR #" & Format6(Me.locDT_FIM, "mm/dd/yyyy") & "#" & " Between COALESCE(O.DT_INICIO,'01/01/1900') AND COALESCE(O.DT_FIM,'12/31/2999')"

        If Me.locTipoOcorrencia <> 0 Then
            lcSQL = lcSQL & " and T.ID = " & Me.locTipoOcorrencia
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            lcSQL = lcSQL & " Order By W.nmPessoa"
        Else
            lcSQL = lcSQL & " Order By W.CD_MATRICULA, W.SQ_CONTRATO"
        End If


        MontaSql = lcSQL
    End Function

    ''' <summary>
    ''' Writes the logo stored in column dsBrasao of the EmpresaLogotipo row with cdSequencia 0 to a
    ''' PNG file in glbDiretorioTemp, and returns that path. If there is no such row it returns an
    ''' empty string. If dsBrasao is empty it returns the path of the default logo.png under
    ''' Relatorios\imagem.
    ''' </summary>
    Public Function LogotipoLer() As String
        Dim lcSQL As String = "Select * from EmpresaLogotipo Where cdSequencia = 0"

        Dim lcRs As VBLibrary.DAORecordset

        Dim lcFile As String = ""
        Dim lcFileStrem As Short
        Dim lcByteArray() As Byte

        Dim lcBLOBTamanhoLote As Short
        Dim lcBLOBTamanhoFaltante As Short
        Dim lcBLOBTamanhoCalculado As Integer
        Dim lcBLOBLotes As Integer
        Dim lcCounter As Integer
        Dim lcTamanhoRestante As Short

        LogotipoLer = ""
        If supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             djwTipoSOMENTE_LEITURA_E_CONCOMITANTE, glbPlataforma, lcRs) <> 0 Then

            If lcRs.EOF Then
                lcRs.Close()
                Exit Function
            End If

            If lcRs.Item("dsBrasao").FieldSize = 0 Then
                LogotipoLer = App6.Path & "\Relatorios\imagem\logo.png"
                Exit Function
            End If

            'Montar arquivo temporário
            lcFile = glbDiretorioTemp & "GPlogotipo_" & "0" & ".png"

            'Abrir o arquivo temporário
            lcFileStrem = FreeFile6()
            FileOpen6(lcFileStrem, lcFile, OpenMode.Binary)

            LogotipoLer = lcFile

            ' The blob is read in 16384-byte chunks: lcBLOBLotes full chunks, then a final chunk
            ' holding the remainder. For a 40000-byte logo, 40000 \ 16384 = 2 and 40000 Mod 16384
            ' = 7232. The loop therefore runs for counters 0, 1 and 2, reading 16384 bytes at
            ' offsets 0 and 16384, then 7232 bytes at offset 32768.
            lcBLOBTamanhoLote = 16384

            lcBLOBTamanhoCalculado = lcRs.Item("dsBrasao").FieldSize
            lcBLOBLotes = (lcBLOBTamanhoCalculado \ lcBLOBTamanhoLote)
            lcBLOBTamanhoFaltante = lcBLOBTamanhoCalculado Mod lcBLOBTamanhoLote

            lcTamanhoRestante = lcBLOBTamanhoLote
            For lcCounter = 0 To lcBLOBLotes
                If lcCounter = lcBLOBLotes Then
                    lcTamanhoRestante = lcBLOBTamanhoFaltante
                End If
                lcByteArray = lcRs.Item("dsBrasao").GetChunk(lcCounter * lcBLOBTamanhoLote, lcTamanhoRestante)
                FilePut6(lcFileStrem, lcByteArray)
            Next
            FileClose6(lcFileStrem)

            lcRs.Close()

        End If

    End Function

End Class
