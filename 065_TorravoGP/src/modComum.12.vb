' Shared helpers for the application: UI helpers for controls, combo boxes and open forms, lookups
' against the company and main databases, chunked read and write of binary DAO fields, and the
' lifecycle of a trigger object for the main MDI form. The database helpers build SQL text and run
' it through supCreateRecordset, supExisteSQL, funConsultaSQLEx or funExecutaSQLEx on global
' connections, then read the first row or loop to EOF. The object in locFactoryTriggerTCE must be
' created by FactoryTriggerTCEMdiPrincipal_Initialize before FinalizarTriggerTceMdiPrincipal runs,
' and ReiniciarTriggerTceMdiPrincipal calls the two in that order.
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports VBRUN
Imports System.Security.Cryptography
Imports System.IO
Imports VBLibrary
Imports SULibrary
Imports VBLibrary.VB6ComboBox
Imports GP.DAO
Imports GP.Toast
Imports GP.Dominio
Imports GP.Calculo
Imports GP.Calculo.modRotinas
Imports VBLibrary.VB6FieldEnums
Imports VBLibrary.VB6StringEnums
Imports VBLibrary.VB6RecordsetEnums
Imports VBLibrary.VB6FileSystemEnums
Imports VBLibrary.VB6Constants
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Public Module modComum

    '20171226

    Public Sub DesabilitaDepois(parCampo As Control)

        ' BeginInvoke queues the change on the form's message loop, so the control is disabled
        ' only after the current handler returns. The control must already sit on a form whose
        ' handle exists.
        parCampo.FindForm().BeginInvoke(Sub()
                                            parCampo.Enabled = False
                                        End Sub)

    End Sub

    Public Function FormularioAberto(Of T As Form)() As T

        ' Returns the first open form that is a T or derives from it, or Nothing when none is
        ' open.
        Return DirectCast(Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(frm) TypeOf frm Is T), T)

    End Function

    Public Function funLeituraVerbaLiquidoIC(ByVal partpCalculo As Int16) As Int16

        Dim whr As String
        Dim numVerbaVL As Int16

        ' The source code 3239 is the lookup key and also the fallback result; the last condition
        ' excludes rows whose destination is zero or negative.
        whr = "Select cdverbaDestino from VerbaVencimentoLiquido" & _
              " where cdVerbaOrigem = 3239" & _
              " and tpCalculo = " & Val(partpCalculo) & _
              " and cdverbaDestino > 0 "

        ' When the query cannot be created, the caller gets 3239 instead of an error.
        If Not supCreateRecordset(whr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            funLeituraVerbaLiquidoIC = 3239
            Exit Function
        End If

        ' supCreateRecordset called without a recordset argument fills the global glbSnapShot.
        ' Only the first row is used, so duplicate mappings are ignored, and no row yields 3239.
        If Not glbSnapShot.EOF Then
            numVerbaVL = glbSnapShot("cdverbaDestino").Value
        Else
            numVerbaVL = 3239
        End If

        funLeituraVerbaLiquidoIC = numVerbaVL

    End Function
    Public Function NomeDaEstacaoDeTrabalho() As String

        Dim lpBuffer As String
        Dim nSize As Integer
        Dim Contexto As String, auxPosicao As Integer

        lpBuffer = Space(32)
        nSize = 32
        ' The API writes a NUL-terminated name into the 32-character buffer.
        GetComputerName(lpBuffer, nSize)
        lpBuffer = VB.Left(lpBuffer, 32)

        Contexto = lpBuffer
        ' Keeps only the text before the first NUL, dropping the padding that follows it.
        auxPosicao = InStr(Contexto, Chr(0))
        Contexto = VB.Left(Contexto, auxPosicao - 1)

        NomeDaEstacaoDeTrabalho = Contexto

    End Function

    Public Sub DefinirComboBoxIndexPorItemData(parObjeto As VB6ComboBox, parItemData As String)

        Dim cont As Int16
        Dim itmData As String

        itmData = Trim(parItemData)

        ' Clears the selection first, so a value that matches no item leaves nothing selected.
        parObjeto.ListIndex = -1

        For cont = 0 To parObjeto.ListCount - 1
            ' Compares against the trimmed argument. The first matching item wins when several
            ' share the same ItemData.
            If parObjeto.ItemData(cont) = itmData Then
                parObjeto.ListIndex = cont
                Exit For
            End If
        Next cont

    End Sub

    Public Sub DenifirFundoTelaHomologacao()
    End Sub

    Public Function UsuariosAtivos() As List(Of Tuple(Of String, String, Integer))
        Dim lgDbName = ObterNomeDbGPG()
        ' Finds connections to the same database whose program name starts with GP. A row is
        ' dropped only when both its host matches this connection's host and its host process
        ' equals this process id. DISTINCT merges repeated connections from the same process, and
        ' the database name has its quotes doubled before interpolation.
        Dim queryStr = $"
SELECT DISTINCT
    hostname,
    nt_username,
    hostprocess
FROM MASTER.dbo.sysprocesses
  INNER JOIN MASTER.dbo.sysdatabases ON MASTER.dbo.sysdatabases.dbid = MASTER.dbo.sysprocesses.dbid
WHERE hostname <> ''
  AND MASTER.dbo.sysdatabases.name = '{lgDbName.Replace("'", "''")}'
  AND UPPER(SUBSTRING(program_name, 1,2)) = 'GP'
  AND (hostname <> (SELECT hostname FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)) OR hostprocess <> {Process.GetCurrentProcess().Id})"

        Dim rst As DAORecordset
        Dim usuarios = New List(Of Tuple(Of String, String, Integer))

        Try
            If supCreateRecordset(queryStr, 640, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rst) = 0 Then
                ' A zero result turns into an exception carrying the global ODBC error text.
                Throw New Exception(glbMensagemErroODBC)
            End If

            While Not rst.EOF
                usuarios.Add(New Tuple(Of String, String, Integer)(CStr(rst("hostname").Value), CStr(rst("nt_username").Value), CInt(rst("hostprocess").Value)))
                rst.MoveNext()
            End While

            UsuariosAtivos = usuarios
        Finally
            ' Runs on success and on the exception, so the recordset is closed either way.
            If rst IsNot Nothing Then rst.Close()
        End Try

    End Function

    Public Function ObterNomeDbGPG() As String

        ' Reads the DATABASE entry from the main ODBC connect string, with an empty string as the
        ' default.
        ObterNomeDbGPG = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")

    End Function

    Public Sub LiberarProcessoViradaMensal()

        Try
            ' Every error is swallowed, including a missing table, so calling this more than once
            ' has no visible effect.
            supExecutaSQL("DROP TABLE PROCESSOVIRADAMENSAL", 640, glbDataBaseODBC)
        Catch
        End Try

    End Sub

    Public Function ObterAnoBaseDirf() As Short
        Dim data As Date = Date.Now
        ' The result is the year one before the current year.
        data = data.AddYears(-1)
        ObterAnoBaseDirf = Int16.Parse(CStr(data.Year))
    End Function

    Public Function GravarBytes(bytes As Byte(), campoBinario As DAOField) As Boolean
        Dim i As Integer
        ' Writes in 32768-byte slices; 70000 bytes go out as 32768, 32768 and 4464. An empty array
        ' appends nothing and still returns True.
        While i < bytes.Length
            Dim tamanhoMaximoDoChunk As Integer = 32768
            'Gravando a partir do início do Array Original, utilizando um método de extensão para gerar cada buffer
            Dim buffer As Byte() = bytes.Skip(i).Take(tamanhoMaximoDoChunk).ToArray()
            campoBinario.AppendChunk(buffer)
            i += tamanhoMaximoDoChunk
        End While
        Return True
    End Function

    Public Function LerBytes(campoBinario As DAOField) As Byte()
        Dim buffer As Byte()
        Dim bytes As Byte()
        Dim resto As Short
        Dim bytesLen As Integer
        Dim qtdChunks As Integer
        Dim i As Integer
        ' A zero-size field returns Nothing, not an empty array.
        bytesLen = campoBinario.FieldSize()
        If bytesLen = 0 Then
            Return buffer
        End If

        Dim tamanhoMaximoDoChunk As Short = &H4000
        ' Reads in 16384-byte chunks plus a remainder. For 40000 bytes this gives qtdChunks 2 and
        ' resto 7232: reads at offsets 0 and 16384 of 16384 bytes, then 7232 at 32768. For exactly
        ' 32768 bytes the remainder is 0, so the last pass reads nothing.
        qtdChunks = bytesLen \ tamanhoMaximoDoChunk
        resto = bytesLen Mod tamanhoMaximoDoChunk
        Dim proximoBuffer As Short = tamanhoMaximoDoChunk
        Dim mstream = New MemoryStream

        For i = 0 To qtdChunks
            If i = qtdChunks Then proximoBuffer = resto
            If proximoBuffer > 0 Then
                bytes = campoBinario.GetChunk(i * tamanhoMaximoDoChunk, proximoBuffer)
                mstream.Write(bytes, 0, bytes.Length)
            End If
        Next

        Return mstream.ToArray()
    End Function

    Public Function LerString(campoBinario As DAOField) As String
        ' Decodes with the system default code page, so the text must have been stored in that
        ' encoding.
        LerString = System.Text.Encoding.Default.GetString(LerBytes(campoBinario))
    End Function

    '20171226
    Public Sub FactoryTriggerTCEMdiPrincipal_Initialize()
        Try
            Dim sigla As String = RetornaSiglaUFEmpresa()

            ' The company's state acronym picks the implementation, and any other value, including
            ' empty, gets TriggerTCE.
            If sigla = "SC" Then
                locFactoryTriggerTCE = New clsTriggerFENRETECMdiPrincipal
            Else
                locFactoryTriggerTCE = New TriggerTCE
            End If

            locFactoryTriggerTCE.Init(mdiPrincipal)
        Catch
            ' Failures from the lookup or from Init go to the common error handler rather than the
            ' caller.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Tarefa: 38809 - Considerar o código atual como sendo o novo 
    ' original e propagar para os demais módulos
    '20201029 - Finalizar o Objeto
    Sub FinalizarTriggerTceMdiPrincipal()
        ' Expects an object created by the initializer, since LimparForm is called on the current
        ' instance before the reference is cleared.
        locFactoryTriggerTCE.LimparForm()
        locFactoryTriggerTCE = Nothing
    End Sub

    '20211004
    Public Sub ReiniciarTriggerTceMdiPrincipal()
        FinalizarTriggerTceMdiPrincipal()
        FactoryTriggerTCEMdiPrincipal_Initialize()
    End Sub


    Public Function PessoaTemContratoAdmissaoEstrageiro(cdPessoa As Double) As Boolean
        Dim vlAdmissaoEstrangeiro As Date = "10/05/2021"
        ' Counts the person's employment records with a nationality code other than 10 and an
        ' admission on or after the fixed cutoff, formatted month-first for the SQL text.
        Dim vSQL As String = $"
SELECT COUNT(*) as qtd 
FROM funcionario f 
INNER JOIN PESSOA P ON P.CDPESSOA = f.CdPessoa
WHERE f.CdPessoa = {cdPessoa} 
AND P.CdNacionalidade <> 10  
AND f.DtAdmissao >= '{VB6Methods.Format6(vlAdmissaoEstrangeiro, "mm/dd/yyyy", 0, 0)}'"

        Dim rsRecordSet As DAORecordset

        ' On failure or an empty result the function leaves its default False.
        If Not supCreateRecordset(vSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsRecordSet) Then
            rsRecordSet.Close()
            Exit Function
        End If

        '20200727
        If rsRecordSet.EOF Then
            rsRecordSet.Close()
            Exit Function
        End If

        Dim lQtd As Integer = rsRecordSet("qtd").Value

        rsRecordSet.Close()

        '20220214
        PessoaTemContratoAdmissaoEstrageiro = 0 < lQtd

    End Function

    Public Function VerificaStatusTriggerSC() As Boolean

        Dim locRst As DAORecordset = Nothing
        Dim retorno As Boolean

        ' DISTINCT 1 returns at most one row, and the ExecIsTriggerDisabled filter keeps only
        ' enabled triggers.
        Call funConsultaSQLEx("
SELECT DISTINCT 1
FROM SYSOBJECTS
WHERE NAME LIKE 'DORVOLIX%'
AND XTYPE = 'TR'
AND ObjectProperty(Object_id(Name),'ExecIsTriggerDisabled') = 0
", 640, glbDatabaseEmpresaODBC, locRst)

        ' True when at least one DORVOLIX trigger is currently enabled.
        retorno = Not locRst.EOF

        Return retorno

    End Function

    Public Sub HabilitaDesabilitaTriggersSC(ByRef bHabilita As Boolean)


        Dim locRst As DAORecordset = Nothing
        Dim strHabilita As String = String.Empty
        Dim nmTrigger As String
        Dim nmTabela As String

        ' The ByRef flag is only read here. It chooses the keyword for the ALTER-style statement
        ' built below.
        If bHabilita Then
            strHabilita = "ENABLE"
        Else
            strHabilita = "DISABLE"
        End If

        ' Affects every trigger whose name starts with DORVOLIX, whatever table it is on.
        Call funConsultaSQLEx("
SELECT NAME,  OBJECT_NAME(parent_obj) as TABELA
FROM SYSOBJECTS
WHERE NAME LIKE 'DORVOLIX%'
AND XTYPE = 'TR'
ORDER BY NAME", 640, glbDatabaseEmpresaODBC, locRst)

        While Not locRst.EOF

            nmTrigger = locRst("name").Value.ToString.Trim.ToUpper
            nmTabela = locRst("tabela").Value.ToString.Trim.ToUpper

            If Not String.IsNullOrEmpty(nmTrigger) Then

                ' Both names are bracket-quoted with closing brackets doubled, so names with
                ' special characters still parse.
                Call funExecutaSQLEx($"{strHabilita} TRIGGER [{nmTrigger.Replace("]", "]]")}] ON [{nmTabela.Replace("]", "]]")}]", 640, glbDatabaseEmpresaODBC)

            End If

            locRst.MoveNext()

        End While

        If Not locRst Is Nothing Then
            locRst.Close()
        End If

    End Sub

    '20220308
    Function ConsultaBlocklistDiagnostico(nrInscricao As Double) As Boolean

        ' The number is interpolated inside quotes, so the match is against its default text form.
        If supExisteSQL($"SELECT TOP 1 1 FROM Blocklist_Diagnostico WHERE NrInscricao = '{nrInscricao}'", &H200, glbDataBaseODBC) Then
            Return True
        Else
            Return False
        End If

    End Function

    '20220411
    Function ConsultaExecucaoDiagFichaFinanceira() As Boolean

        ' True when the log table holds an extraction for the named analytics service on or after
        ' the fixed cutoff, using the company database connection.
        If supExisteSQL("SELECT TOP 1 1 FROM CONTROLE_LOG_REMOTO WHERE ServicoAnalytics = 'GP_INF_0003' AND DtExtracao >= '2022-04-04'", &H200, glbDatabaseEmpresaODBC) Then
            Return True
        Else
            Return False
        End If

    End Function

End Module
