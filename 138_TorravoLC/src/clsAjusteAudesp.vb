' Keeps the adjustment rows of one licitation process in a SULibrary.clsContainer and reads and
' edits them; each row is a contract, an additive term or an empenho. Inicializa must run first.
' It loads the rows from a three-branch UNION, adds seven extra columns, and for each row attaches
' veiculos, empenhos and licenca child objects and looks up its AUDESP_SEQUENCIA prefixes. The
' cursor methods and typed properties then act on the current row. Grava writes that row, its
' children and its sequence prefixes. Exclui and ExcluiPorProcesso remove the child rows before
' the AJUSTEAUDESP row. The Verifica* and Existe functions run standalone lookups that do not
' touch the container.
Imports System.Windows.Forms

Imports [AS].Acessos.rotinas
Imports [AS].Comum.Botoes
Imports [AS].Comum.modXLIB
Imports [AS].Comum.frmASGenericProgress
Imports VBLibrary
Imports Newtonsoft.Json
Imports SULibrary.clsSUFiltroPesquisa
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.SqlDbType

''' <summary>
''' Holds no state of its own beyond glfDados, so every property, Grava and the delete methods act
''' on whichever container row is current when they are called.
''' </summary>
Public Class clsAjusteAudesp
    ''' <summary>
    ''' Shared row store for the whole class, filled by Inicializa or by
    ''' InicializaCamposSugestaoAjuste; its current position decides which row every field property
    ''' reads or writes.
    ''' </summary>
    Private glfDados As New SULibrary.clsContainer

    ''' <summary>
    ''' Pair returned by funRetornaCodigoAjuste; a Nothing PREFIXO with NR_SEQUENCIA 0 is how that
    ''' function reports that no usable sequence row was found.
    ''' </summary>
    Friend Structure AUDESP_SEQUENCIA
        Public PREFIXO As String
        Public NR_SEQUENCIA As Integer
    End Structure

    ''' <summary>
    ''' Pass-through to the container position; setting it changes the row that PKID, the flags and
    ''' the child objects refer to.
    ''' </summary>
    Public Property Index As Integer
        Get
            Return glfDados.Index
        End Get
        Set(value As Integer)
            glfDados.Index = value
        End Set
    End Property
    ''' <summary>
    ''' Both delegate straight to the container's own saved-position mechanism and add no logic
    ''' here.
    ''' </summary>
    Public Sub SaveIndex()
        glfDados.SaveIndex()
    End Sub
    Public Sub LoadIndex()
        glfDados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Becomes True once MoveNext passes the last row; the Inicializa loop relies on it to stop.
    ''' </summary>
    Public ReadOnly Property EOF As Boolean
        Get
            Return glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Row count of the loaded result, used as the progress bar total in Inicializa.
    ''' </summary>
    Public ReadOnly Property count As Integer
        Get
            Return glfDados.Count
        End Get
    End Property
    ''' <summary>
    ''' Cursor moves are plain delegations; after Inicializa the cursor sits at EOF, so a caller
    ''' must move or set Index before reading fields.
    ''' </summary>
    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub
    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub
    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub
    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' Comes from A.PKID, which Inicializa's LEFT JOIN leaves null when no AJUSTEAUDESP row exists
    ''' yet; Grava updates when this is above zero and inserts otherwise.
    ''' </summary>
    Public ReadOnly Property PKID As Integer
        Get
            Return glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Taken from P.PKID of the matched PROCESSOLICITATORIO row and handed to the empenhos child in
    ''' Inicializa.
    ''' </summary>
    Public ReadOnly Property ID_PROCESSOLICITATORIO As Integer
        Get
            Return glfDados.FieldByName("ID_PROCESSOLICITATORIO").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' The field is read as Integer and narrowed to Short on return, so a stored value outside
    ''' -32768..32767 fails the conversion; the other Short keys below behave the same way.
    ''' </summary>
    Public ReadOnly Property CD_TP_AJUSTE As Short
        Get
            Return glfDados.FieldByName("CD_TP_AJUSTE").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Filled through COALESCE in Inicializa, so empenho rows, whose branch yields NULL here, carry
    ''' the process's own cdUnidadeGestora.
    ''' </summary>
    Public ReadOnly Property CD_UNIDADE_GESTORA As Integer
        Get
            Return glfDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' The process key fields are read-only here because Inicializa filters on them; Grava still
    ''' writes them back unchanged.
    ''' </summary>
    Public ReadOnly Property DT_ANO_PROCESSO As Short
        Get
            Return glfDados.FieldByName("DT_ANO_PROCESSO").AsInteger
        End Get
    End Property
    Public ReadOnly Property NR_PROCESSO As Integer
        Get
            Return glfDados.FieldByName("NR_PROCESSO").AsInteger
        End Get
    End Property
    Public ReadOnly Property CD_TIPO_PROCESSO As Short
        Get
            Return glfDados.FieldByName("CD_TIPO_PROCESSO").AsInteger
        End Get
    End Property
    Public ReadOnly Property CD_TIPO_MODALIDADE As Short
        Get
            Return glfDados.FieldByName("CD_TIPO_MODALIDADE").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Null for empenho rows, since that UNION branch selects NULL for the instrument columns;
    ''' funRetornaCodigoAjuste uses them for contract and additive term rows.
    ''' </summary>
    Public ReadOnly Property DT_ANO_INSTRUMENTO_CONTRATUAL As Short
        Get
            Return glfDados.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger
        End Get
    End Property
    Public ReadOnly Property NR_INSTRUMENTO_CONTRATUAL As Integer
        Get
            Return glfDados.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Set only on additive term rows; contract and empenho branches select NULL for it.
    ''' </summary>
    Public ReadOnly Property NR_TERMO_ADITIVO As Integer
        Get
            Return glfDados.FieldByName("NR_TERMO_ADITIVO").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Set only on empenho rows, which come from DATAVIEW_PEDIDOEMPENHO; contract and additive term
    ''' rows carry NULL.
    ''' </summary>
    Public ReadOnly Property DT_ANO_EMPENHO As Short
        Get
            Return glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger
        End Get
    End Property
    Public ReadOnly Property NR_EMPENHO As Integer
        Get
            Return glfDados.FieldByName("NR_EMPENHO").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' The FL_ flags are editable strings from AJUSTEAUDESP; Grava writes each one back as a String
    ''' through fugAjustaCampoSQL.
    ''' </summary>
    Public Property FL_TA_EXIGEREFORCO As String
        Get
            Return glfDados.FieldByName("FL_TA_EXIGEREFORCO").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_TA_EXIGEREFORCO").AsString = value
        End Set
    End Property
    ''' <summary>
    ''' Editable date written by Grava as a Date_ value.
    ''' </summary>
    Public Property DT_TA_AUTORIZACAO As Date
        Get
            Return glfDados.FieldByName("DT_TA_AUTORIZACAO").AsDate
        End Get
        Set(value As Date)
            glfDados.FieldByName("DT_TA_AUTORIZACAO").AsDate = value
        End Set
    End Property
    Public Property FL_OBRA_CONSTA_RELATORIO As String
        Get
            Return glfDados.FieldByName("FL_OBRA_CONSTA_RELATORIO").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_CONSTA_RELATORIO").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_ARTIGO_11_14 As String
        Get
            Return glfDados.FieldByName("FL_OBRA_ARTIGO_11_14").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_ARTIGO_11_14").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_CONSTA_ALVARA As String
        Get
            Return glfDados.FieldByName("FL_OBRA_CONSTA_ALVARA").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_CONSTA_ALVARA").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_CONDICOES_FISICAS As String
        Get
            Return glfDados.FieldByName("FL_OBRA_CONDICOES_FISICAS").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_CONDICOES_FISICAS").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_RODOVIARIA_SANEAM As String
        Get
            Return glfDados.FieldByName("FL_OBRA_RODOVIARIA_SANEAM").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_RODOVIARIA_SANEAM").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_ARTIGO_6_IX As String
        Get
            Return glfDados.FieldByName("FL_OBRA_ARTIGO_6_IX").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_ARTIGO_6_IX").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_PADRONIZACAO_TIPO As String
        Get
            Return glfDados.FieldByName("FL_OBRA_PADRONIZACAO_TIPO").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_PADRONIZACAO_TIPO").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_ART_CREA As String
        Get
            Return glfDados.FieldByName("FL_OBRA_ART_CREA").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_ART_CREA").AsString = value
        End Set
    End Property
    Public Property FL_TA_EXISTE_AUTORIZACAO As String
        Get
            Return glfDados.FieldByName("FL_TA_EXISTE_AUTORIZACAO").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_TA_EXISTE_AUTORIZACAO").AsString = value
        End Set
    End Property
    Public Property FL_OBRA_EXISTELICENCA As String
        Get
            Return glfDados.FieldByName("FL_OBRA_EXISTELICENCA").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_OBRA_EXISTELICENCA").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' Built in SQL as the supplier code converted to VARCHAR(5), then " - ", then the supplier
    ''' name.
    ''' </summary>
    Public ReadOnly Property nmFornecedor As String
        Get
            Return glfDados.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    ''' <summary>
    ''' Holds CAST(nrCGCCPF AS VARCHAR) when inPessoaFisicaJuridica is 1 or 2, otherwise
    ''' nrDocumentoEstrangeiro; tpDocumentoFornecedor exposes that same flag.
    ''' </summary>
    Public ReadOnly Property nrDocumentoFornecedor As String
        Get
            Return glfDados.FieldByName("nrDocumentoFornecedor").AsString
        End Get
    End Property
    Public ReadOnly Property tpDocumentoFornecedor As Short
        Get
            Return glfDados.FieldByName("tpDocumentoFornecedor").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Each UNION branch supplies a different source: dtAssinaturaContratada for contracts,
    ''' DT_ASSINATURA for additive terms, dtEmpenho for empenhos.
    ''' </summary>
    Public ReadOnly Property dtAjuste As Date
        Get
            Return glfDados.FieldByName("dtAjuste").AsDate
        End Get
    End Property

    ''' <summary>
    ''' Filled only on empenho rows from DATAVIEW_PEDIDOEMPENHO.idTipoEmpenho; NULL in the other two
    ''' branches.
    ''' </summary>
    Public ReadOnly Property idTipoEmpenho As Short
        Get
            Return glfDados.FieldByName("idTipoEmpenho").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' funRetornaCodigoAjuste matches the sequence of an empenho row on these CP values, not on
    ''' DT_ANO_EMPENHO/NR_EMPENHO.
    ''' </summary>
    Public ReadOnly Property dtAnoEmpenhoCP As Short
        Get
            Return glfDados.FieldByName("dtAnoEmpenhoCP").AsInteger
        End Get
    End Property

    Public ReadOnly Property nrEmpenhoCP As Integer
        Get
            Return glfDados.FieldByName("nrEmpenhoCP").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Editable AJUSTEAUDESP date written back by Grava as a Date_ value.
    ''' </summary>
    Public Property DT_ORDEM_SERVICO As Date
        Get
            Return glfDados.FieldByName("DT_ORDEM_SERVICO").AsDate
        End Get
        Set(value As Date)
            glfDados.FieldByName("DT_ORDEM_SERVICO").AsDate = value
        End Set
    End Property
    ''' <summary>
    ''' Non-null only on additive term rows, where it comes from TA.vlTermo.
    ''' </summary>
    Public ReadOnly Property vlTermoAditivo As Decimal
        Get
            Return glfDados.FieldByName("VlTermoAditivo").AsCurrency
        End Get
    End Property

    ''' <summary>
    ''' Description from TERMOADITIVOTCE, matched on the prefeitura's country and UF; contract and
    ''' empenho branches select an empty string.
    ''' </summary>
    Public ReadOnly Property TipoTermoAditivo As String
        Get
            Return glfDados.FieldByName("TipoTermoAditivo").AsString
        End Get
    End Property
    ''' <summary>
    ''' Editable; the getter returns the field's AsInteger narrowed to Short, and Grava writes it as
    ''' Integer.
    ''' </summary>
    Public Property CD_ORDENADOR As Short
        Get
            Return glfDados.FieldByName("CD_ORDENADOR").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("CD_ORDENADOR").AsInteger = value
        End Set
    End Property
    ''' <summary>
    ''' Extra column added by Inicializa, filled from funRetornaCodigoAjuste's PREFIXO; Grava writes
    ''' the trimmed value back to AUDESP_SEQUENCIA only for rows that already existed.
    ''' </summary>
    Public Property CODIGO_AJUSTE As String
        Get
            Return glfDados.FieldByName("CODIGO_AJUSTE").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("CODIGO_AJUSTE").AsString = value
        End Set
    End Property
    ''' <summary>
    ''' Extra column holding the additive term sequence prefix looked up by Inicializa; Grava writes
    ''' it back under NR_SEQUENCIA_TERMO_ADITIVO.
    ''' </summary>
    Public Property CODIGO_TERMO_ADITIVO As String
        Get
            Return glfDados.FieldByName("CODIGO_TERMO_ADITIVO").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("CODIGO_TERMO_ADITIVO").AsString = value
        End Set
    End Property
    ''' <summary>
    ''' Extra column with the sequence key found for CODIGO_AJUSTE, 0 when none was found; Grava
    ''' passes it to clsAjusteAudesp_Sequencia.Inicializa.
    ''' </summary>
    Public ReadOnly Property NR_SEQUENCIA_AJUSTE As Integer
        Get
            Return glfDados.FieldByName("NR_SEQUENCIA_AJUSTE").AsInteger
        End Get
    End Property
    Public ReadOnly Property NR_SEQUENCIA_TERMO_ADITIVO As Integer
        Get
            Return glfDados.FieldByName("NR_SEQUENCIA_TERMO_ADITIVO").AsInteger
        End Get
    End Property
    ''' <summary>
    ''' Returns -99 when the stored value is null or empty, because VB treats Nothing and "" as
    ''' equal in string comparison; for example an empty field gives -99 and "1" gives 1. Grava
    ''' reads through this getter, so an unset flag reaches fugAjustaCampoSQL as -99.
    ''' </summary>
    Public Property FL_ORDENADOR_ASSINOU As Short
        Get
            If glfDados.FieldByName("FL_ORDENADOR_ASSINOU").AsString = Nothing Then
                Return -99
            Else
                Return glfDados.FieldByName("FL_ORDENADOR_ASSINOU").AsInteger
            End If
        End Get
        Set(value As Short)
            glfDados.FieldByName("FL_ORDENADOR_ASSINOU").AsInteger = value
        End Set
    End Property
    ''' <summary>
    ''' Document number that Inicializa uses to LEFT JOIN Representante for nmRepresentante; Grava
    ''' writes it with the shrtTexto type.
    ''' </summary>
    Public Property NR_DOCUMENTO_REPRESENTANTE As String
        Get
            Return glfDados.FieldByName("NR_DOCUMENTO_REPRESENTANTE").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("NR_DOCUMENTO_REPRESENTANTE").AsString = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike FL_ORDENADOR_ASSINOU, this has no sentinel and returns AsInteger directly.
    ''' </summary>
    Public Property FL_REPRESENTANTE_ASSINOU As Short
        Get
            Return glfDados.FieldByName("FL_REPRESENTANTE_ASSINOU").AsInteger
        End Get
        Set(value As Short)
            glfDados.FieldByName("FL_REPRESENTANTE_ASSINOU").AsInteger = value
        End Set
    End Property




    ''' <summary>
    ''' Both names come from LEFT JOINs on CD_ORDENADOR and NR_DOCUMENTO_REPRESENTANTE, so they stay
    ''' empty when no match exists.
    ''' </summary>
    Public ReadOnly Property nmOrdenador As String
        Get
            Return glfDados.FieldByName("nmOrdenador").AsString
        End Get
    End Property
    Public ReadOnly Property nmRepresentante As String
        Get
            Return glfDados.FieldByName("nmRepresentante").AsString
        End Get
    End Property
    ''' <summary>
    ''' The three child objects are stored per row by Inicializa as Object fields; Grava, Exclui and
    ''' EXCLUIPARATERMOADITIVO call methods on them, so those methods need a row that Inicializa has
    ''' populated.
    ''' </summary>
    Public ReadOnly Property AjusteAudesp_Veiculos As clsAjusteAudesp_Veiculos
        Get
            Return glfDados.FieldByName("AJUSTEAUDESP_VEICULOS").AsObject
        End Get
    End Property
    Public ReadOnly Property AjusteAudesp_Empenhos As clsAjusteAudesp_Empenhos
        Get
            Return glfDados.FieldByName("AJUSTEAUDESP_EMPENHOS").AsObject
        End Get
    End Property
    Public ReadOnly Property AjusteAudesp_Licenca As clsAjusteAudesp_Licenca
        Get
            Return glfDados.FieldByName("AJUSTEAUDESP_LICENCA").AsObject
        End Get
    End Property
    ''' <summary>
    ''' Finds the AUDESP_SEQUENCIA prefix and number for the current row. The row's own CD_TP_AJUSTE
    ''' picks the key columns, and the parameter picks the sequence type. For a contract row asked
    ''' for TermoAditivo, the query is CD_TP_AJUSTE = TermoAditivo plus the contract FK. For an
    ''' additive term row asked for Contrato, it matches the parent contract. For an empenho row, it
    ''' matches the CP empenho pair.
    ''' </summary>
    Private Function funRetornaCodigoAjuste(parTipoCodigoAjuste As enuTipoAjuste_Audesp) As AUDESP_SEQUENCIA
        ' Any runtime error while building or running the query jumps to TratErro, which shows the
        ' message and returns whatever the struct holds at that point.
        On Error GoTo TratErro
        Dim vlstrSQL As String = Nothing
        Dim vldatAJUSTEAUDESP_SEQUENCIA As DAORecordset
        Dim vlstrCodigoAjuste As AUDESP_SEQUENCIA

        ' Defaults that mean "no code"; Inicializa stores them as they are, so CODIGO_AJUSTE ends
        ' up Nothing and NR_SEQUENCIA_AJUSTE 0.
        vlstrCodigoAjuste.PREFIXO = Nothing
        vlstrCodigoAjuste.NR_SEQUENCIA = 0

        vlstrSQL += vbCr & "SELECT A.PREFIXO, A.NR_SEQUENCIA"
        vlstrSQL += vbCr & "FROM AUDESP_SEQUENCIA A"

        ' The enum member is concatenated as its numeric value into the SQL text.
        vlstrSQL += vbCr & "WHERE A.CD_TP_AJUSTE = " & parTipoCodigoAjuste

        ' Branches on the current row's type property, not on parTipoCodigoAjuste; if CD_TP_AJUSTE
        ' matches none of the three cases, only the type filter applies.
        Select Case CD_TP_AJUSTE
            Case enuTipoAjuste_Audesp.Contrato
                ' The contract subquery matches only the instrument year and number, without the
                ' UG.
                vlstrSQL += vbCr & "AND A.FK_CONTRATO = "
                vlstrSQL += vbCr & "                   (SELECT PKID FROM CONTRATO "
                vlstrSQL += vbCr & "                    WHERE DTANOINSTRUMENTOCONTRATUAL = " & DT_ANO_INSTRUMENTO_CONTRATUAL
                vlstrSQL += vbCr & "                    AND NRINSTRUMENTOCONTRATUAL = " & NR_INSTRUMENTO_CONTRATUAL & ")"
            Case enuTipoAjuste_Audesp.Empenho
                vlstrSQL += vbCr & "AND A.DT_ANO_EMPENHO = " & dtAnoEmpenhoCP
                vlstrSQL += vbCr & "AND A.NR_EMPENHO = " & nrEmpenhoCP
            Case enuTipoAjuste_Audesp.TermoAditivo
                ' An additive term row asking for the Contrato code resolves to its parent
                ' contract, so both rows share the contract's prefix.
                If parTipoCodigoAjuste = enuTipoAjuste_Audesp.Contrato Then
                    vlstrSQL += vbCr & "AND A.FK_CONTRATO = "
                    vlstrSQL += vbCr & "                   (SELECT PKID FROM CONTRATO "
                    vlstrSQL += vbCr & "                    WHERE DTANOINSTRUMENTOCONTRATUAL = " & DT_ANO_INSTRUMENTO_CONTRATUAL
                    vlstrSQL += vbCr & "                    AND NRINSTRUMENTOCONTRATUAL = " & NR_INSTRUMENTO_CONTRATUAL & ")"
                Else
                    ' Any other sequence type for an additive term row matches that specific term
                    ' by year, number and NRTERMOADITIVO.
                    vlstrSQL += vbCr & "AND A.FK_TERMOADITIVO = "
                    vlstrSQL += vbCr & "                       (SELECT PKID FROM TERMOADITIVO"
                    vlstrSQL += vbCr & "                        WHERE DTANOINSTRUMENTOCONTRATUAL = " & DT_ANO_INSTRUMENTO_CONTRATUAL
                    vlstrSQL += vbCr & "                        AND NRINSTRUMENTOCONTRATUAL = " & NR_INSTRUMENTO_CONTRATUAL
                    vlstrSQL += vbCr & "                        AND NRTERMOADITIVO = " & NR_TERMO_ADITIVO & ")"
                End If
        End Select


        ' On success, only the first returned row is examined; when the query fails, control falls
        ' through to the TratErro block below.
        If supConsultaSQL(vlstrSQL, 512, glbDatabase, vldatAJUSTEAUDESP_SEQUENCIA) Then
            If Not vldatAJUSTEAUDESP_SEQUENCIA.EOF Then
                ' A blank or whitespace PREFIXO counts as not found, and NR_SEQUENCIA is then left
                ' at 0 even if the row has a number.
                If Trim(vldatAJUSTEAUDESP_SEQUENCIA("PREFIXO").Value) <> String.Empty Then


                    vlstrCodigoAjuste.PREFIXO = vldatAJUSTEAUDESP_SEQUENCIA("PREFIXO").Value
                    vlstrCodigoAjuste.NR_SEQUENCIA = vldatAJUSTEAUDESP_SEQUENCIA("NR_SEQUENCIA").Value
                End If
            End If
            ' The recordset is closed before the normal return; the error path returns without
            ' reaching this line.
            vldatAJUSTEAUDESP_SEQUENCIA.Close()
            Return vlstrCodigoAjuste
        End If

TratErro:
        ' Reached on a runtime error and also when supConsultaSQL returns False, because no return
        ' comes before the label.
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        Return vlstrCodigoAjuste

    End Function

    ''' <summary>
    ''' Loads every adjustment row of one process into glfDados. Optional arguments left at 0 add no
    ''' filter, and parCD_TP_AJUSTE = -1 means all types. Returns False only when the container load
    ''' fails. A query that finds zero rows still returns True.
    ''' </summary>
    Public Function Inicializa(pardtAnoProcesso As Short _
                               , parcdTipoProcesso As Short _
                               , parNrProcesso As Integer _
                               , parCdTipoModalidade As Short _
                               , parcdUnidadeGestora As Integer _
                               , Optional parDtAnoEmpenho As Short = 0 _
                               , Optional parnrEmpenho As Integer = 0 _
                               , Optional pardtAnoInstrumentoContratual As Short = 0 _
                               , Optional parnrInstrumentoContratual As Integer = 0 _
                               , Optional parcdUnidadeGestoraInstrumentoContratual As Integer = 0 _
                               , Optional parnrTermoAditivo As Integer = 0 _
                               , Optional parCD_TP_AJUSTE As Short = -1) As Boolean

        Dim vlstrSQL As String = Nothing

        ' Exit Function further down returns this initial False.
        Inicializa = False
        vlstrSQL += "SELECT A.PKID,"
        vlstrSQL += "       AP.CD_TP_AJUSTE,"
        ' Empenho rows select NULL UG, so the process UG from PROCESSOLICITATORIO takes its place
        ' here and in the AJUSTEAUDESP join.
        vlstrSQL += "       COALESCE(AP.CD_UNIDADE_GESTORA, P.cdUnidadeGestora) AS CD_UNIDADE_GESTORA,"
        vlstrSQL += "       AP.DT_ANO_PROCESSO,"
        vlstrSQL += "       AP.NR_PROCESSO,"
        vlstrSQL += "       AP.CD_TIPO_PROCESSO,"
        vlstrSQL += "       P.cdTipoModalidade AS CD_TIPO_MODALIDADE,"
        vlstrSQL += "       AP.DT_ANO_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "       AP.NR_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "       AP.NR_TERMO_ADITIVO,"
        vlstrSQL += "       AP.DT_ANO_EMPENHO,"
        vlstrSQL += "       AP.NR_EMPENHO,"
        vlstrSQL += "       A.FL_TA_EXIGEREFORCO,"
        vlstrSQL += "       A.DT_TA_AUTORIZACAO,"
        vlstrSQL += "       A.FL_OBRA_CONSTA_RELATORIO,"
        vlstrSQL += "       A.FL_OBRA_ARTIGO_11_14,"
        vlstrSQL += "       A.FL_OBRA_CONSTA_ALVARA,"
        vlstrSQL += "       A.FL_OBRA_CONDICOES_FISICAS,"
        vlstrSQL += "       A.FL_OBRA_RODOVIARIA_SANEAM,"
        vlstrSQL += "       A.FL_OBRA_ARTIGO_6_IX,"
        vlstrSQL += "       A.FL_OBRA_PADRONIZACAO_TIPO,"
        vlstrSQL += "       A.FL_OBRA_ART_CREA,"
        vlstrSQL += "       A.FL_TA_EXISTE_AUTORIZACAO,"
        vlstrSQL += "       A.FL_OBRA_EXISTELICENCA,"
        ' The supplier label is assembled in SQL so the property needs no formatting.
        vlstrSQL += "       CONVERT(VARCHAR(5),F.cdFornecedor) + ' - ' + F.nmFornecedor as nmFornecedor,"
        ' Chooses which document column feeds nrDocumentoFornecedor based on the person-type flag.
        vlstrSQL += "       CASE WHEN F.inPessoaFisicaJuridica IN (1, 2) THEN"
        vlstrSQL += "            CAST(F.nrCGCCPF AS VARCHAR)"
        vlstrSQL += "       ELSE"
        vlstrSQL += "            F.nrDocumentoEstrangeiro"
        vlstrSQL += "       END AS nrDocumentoFornecedor,"
        vlstrSQL += "       F.inPessoaFisicaJuridica AS tpDocumentoFornecedor,"
        vlstrSQL += "       AP.dtAjuste,"
        vlstrSQL += "       AP.idTipoEmpenho,"
        vlstrSQL += "       AP.dtAnoEmpenhoCP,"
        vlstrSQL += "       AP.nrEmpenhoCP,"
        vlstrSQL += "       AP.VlTermoAditivo,"
        vlstrSQL += "       AP.TipoTermoAditivo"
        vlstrSQL += "     , A.DT_ORDEM_SERVICO"
        vlstrSQL += "     , A.CD_ORDENADOR"
        vlstrSQL += "     , A.FL_ORDENADOR_ASSINOU"
        vlstrSQL += "     , A.NR_DOCUMENTO_REPRESENTANTE"
        vlstrSQL += "     , A.FL_REPRESENTANTE_ASSINOU"
        vlstrSQL += "     , O.nmOrdenador"
        vlstrSQL += "     , R.nmRepresentante"
        vlstrSQL += "     , P.PKID as ID_PROCESSOLICITATORIO "
        ' Derived table AP merges three sources column by column, in the same order. UNION ALL
        ' needs equal column counts in all three branches, so any column added to one branch must
        ' be added to all three.
        vlstrSQL += "  FROM (SELECT IC.dtAnoProcesso AS DT_ANO_PROCESSO,"
        vlstrSQL += "               IC.cdTipoProcesso AS CD_TIPO_PROCESSO,"
        vlstrSQL += "               IC.nrProcesso AS NR_PROCESSO,"
        vlstrSQL += "               IC.cdFornecedor,"
        ' Each branch stamps its own adjustment type so the outer query and the AJUSTEAUDESP join
        ' can tell the rows apart.
        vlstrSQL += "               " & enuTipoAjuste_Audesp.Contrato & " AS CD_TP_AJUSTE,"
        vlstrSQL += "               C.dtAssinaturaContratada AS dtAjuste,"
        vlstrSQL += "               IC.cdUnidadeGestora AS CD_UNIDADE_GESTORA,"
        vlstrSQL += "               IC.dtAnoInstrumentoContratual AS DT_ANO_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "               IC.nrInstrumentoContratual AS NR_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "               NULL AS NR_TERMO_ADITIVO,"
        vlstrSQL += "               NULL AS DT_ANO_EMPENHO,"
        vlstrSQL += "               NULL AS NR_EMPENHO,"
        vlstrSQL += "               NULL AS idTipoEmpenho,"
        vlstrSQL += "               NULL AS dtAnoEmpenhoCP,"
        vlstrSQL += "               NULL AS nrEmpenhoCP,"
        vlstrSQL += "               NULL AS VlTermoAditivo,"
        vlstrSQL += "               '' AS TipoTermoAditivo"
        vlstrSQL += "          FROM INSTRUMENTOCONTRATUAL IC"
        vlstrSQL += "          INNER JOIN CONTRATO C"
        vlstrSQL += "             ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual"
        vlstrSQL += "            AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual"
        vlstrSQL += "            AND C.cdUnidadeGestora = IC.cdUnidadeGestora"
        vlstrSQL += "          LEFT JOIN PROCESSOAUDESP PA"
        vlstrSQL += "            ON PA.DT_ANO_PROCESSO = IC.dtAnoProcesso"
        vlstrSQL += "           AND PA.CD_TIPO_PROCESSO = IC.cdTipoProcesso"
        vlstrSQL += "           AND PA.NR_PROCESSO = IC.nrProcesso"
        ' Contract rows come only from instruments of type 1. Their process must either have no
        ' PROCESSOAUDESP row or have one with type Contrato.
        vlstrSQL += "         WHERE IC.tpInstrumentoContratual = 1"
        vlstrSQL += "           AND (PA.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL"
        vlstrSQL += "                OR PA.CD_TP_AJUSTE_PRESTACAOCONTAS = " & enuTipoAjuste_Audesp.Contrato & ")"
        vlstrSQL += "         UNION ALL"
        ' Additive term branch: it has no PROCESSOAUDESP filter, and terms without a
        ' TERMOADITIVOTCE row for the prefeitura's country and UF are dropped by the INNER JOIN.
        vlstrSQL += "        SELECT IC.dtAnoProcesso AS DT_ANO_PROCESSO,"
        vlstrSQL += "               IC.cdTipoProcesso AS CD_TIPO_PROCESSO,"
        vlstrSQL += "               IC.nrProcesso AS NR_PROCESSO,"
        vlstrSQL += "               IC.cdFornecedor,"
        vlstrSQL += "               " & enuTipoAjuste_Audesp.TermoAditivo & " AS CD_TP_AJUSTE,"
        vlstrSQL += "               TA.DT_ASSINATURA AS dtAjuste,"
        vlstrSQL += "               TA.cdUnidadeGestora AS CD_UNIDADE_GESTORA,"
        vlstrSQL += "               TA.dtAnoInstrumentoContratual AS DT_ANO_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "               TA.nrInstrumentoContratual AS NR_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "               TA.nrTermoAditivo AS NR_TERMO_ADITIVO,"
        vlstrSQL += "               NULL AS DT_ANO_EMPENHO,"
        vlstrSQL += "               NULL AS NR_EMPENHO,"
        vlstrSQL += "               NULL AS idTipoEmpenho,"
        vlstrSQL += "               NULL AS dtAnoEmpenhoCP,"
        vlstrSQL += "               NULL AS nrEmpenhoCP,"
        vlstrSQL += "               TA.vlTermo as VlTermoAditivo,"
        vlstrSQL += "               TT.dsTermoAditivo AS TipoTermoAditivo"
        vlstrSQL += "          FROM TERMOADITIVO TA"
        ' The join to the instrument uses year and number only, with instrument type 1.
        vlstrSQL += "         INNER JOIN INSTRUMENTOCONTRATUAL IC"
        vlstrSQL += "            ON IC.dtAnoInstrumentoContratual = TA.dtAnoInstrumentoContratual"
        vlstrSQL += "           AND IC.nrInstrumentoContratual = TA.nrInstrumentoContratual"
        vlstrSQL += "           AND IC.tpInstrumentoContratual = 1"
        vlstrSQL += "         INNER JOIN TERMOADITIVOTCE AS TT ON TT.cdTermoAditivoTCE = TA.cdTermoAditivoTCE "
        vlstrSQL += "           AND TT.CDPAIS = " & glbPrefeitura.cdPais
        vlstrSQL += "           AND TT.CDUF = " & glbPrefeitura.cdUF
        vlstrSQL += "         UNION ALL"
        ' DISTINCT collapses duplicate empenho rows. An empenho is listed when its process has no
        ' PROCESSOAUDESP row and no type 1 instrument, or when PROCESSOAUDESP marks the process
        ' with type 2. For example, a process with a contract and no PROCESSOAUDESP row yields
        ' only contract rows.
        vlstrSQL += "        SELECT DISTINCT E.dtAnoProcesso AS DT_ANO_PROCESSO,"
        vlstrSQL += "               E.cdTipoProcesso AS CD_TIPO_PROCESSO,"
        vlstrSQL += "               E.nrProcesso AS NR_PROCESSO,"
        vlstrSQL += "               E.cdFornecedor,"
        vlstrSQL += "               " & enuTipoAjuste_Audesp.Empenho & " AS CD_TP_AJUSTE,"
        vlstrSQL += "               E.dtEmpenho AS dtAjuste,"
        ' NULL here is later replaced by the process UG through the COALESCE above.
        vlstrSQL += "               NULL AS CD_UNIDADE_GESTORA,"
        vlstrSQL += "               NULL AS DT_ANO_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "               NULL AS NR_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "               NULL AS NR_TERMO_ADITIVO,"
        vlstrSQL += "               E.dtAnoEmpenho AS DT_ANO_EMPENHO,"
        vlstrSQL += "               E.nrEmpenho AS NR_EMPENHO,"
        vlstrSQL += "               E.idTipoEmpenho,"
        vlstrSQL += "               E.dtAnoEmpenhoCP AS dtAnoEmpenhoCP,"
        vlstrSQL += "               E.nrEmpenhoCP AS nrEmpenhoCP,"
        vlstrSQL += "               NULL AS VlTermoAditivo,"
        vlstrSQL += "               '' AS TipoTermoAditivo"
        vlstrSQL += "          FROM DATAVIEW_PEDIDOEMPENHO E"
        vlstrSQL += "          LEFT JOIN PROCESSOAUDESP PA"
        vlstrSQL += "            ON PA.DT_ANO_PROCESSO = E.dtAnoProcesso"
        vlstrSQL += "           AND PA.CD_TIPO_PROCESSO = E.cdTipoProcesso"
        vlstrSQL += "           AND PA.NR_PROCESSO = E.nrProcesso"
        vlstrSQL += "         WHERE ((PA.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL"
        vlstrSQL += "                 AND NOT EXISTS (SELECT TOP 1 IC.dtAnoInstrumentoContratual"
        vlstrSQL += "                                   FROM INSTRUMENTOCONTRATUAL IC"
        vlstrSQL += "                                  WHERE IC.tpInstrumentoContratual = 1"
        vlstrSQL += "                                    AND IC.dtAnoProcesso = E.dtAnoProcesso"
        vlstrSQL += "                                    AND IC.cdTipoProcesso = E.cdTipoProcesso"
        vlstrSQL += "                                    AND IC.nrProcesso = E.nrProcesso))"
        vlstrSQL += "                OR PA.CD_TP_AJUSTE_PRESTACAOCONTAS = 2)) AS AP"
        ' INNER JOINs drop any AP row whose process or supplier row is missing.
        vlstrSQL += " INNER JOIN PROCESSOLICITATORIO P"
        vlstrSQL += "    ON P.dtAnoProcesso = AP.DT_ANO_PROCESSO"
        vlstrSQL += "   AND P.cdTipoProcesso = AP.CD_TIPO_PROCESSO"
        vlstrSQL += "   AND P.nrProcesso = AP.NR_PROCESSO"
        vlstrSQL += " INNER JOIN Fornecedor F"
        vlstrSQL += "    ON F.cdFornecedor = AP.cdFornecedor"
        ' LEFT JOIN keeps adjustments with no saved AJUSTEAUDESP row yet. SQL `=` is never true
        ' for NULL, so each optional key pairs `=` with an "both NULL" test. A contract row with
        ' NULL NR_TERMO_ADITIVO still matches a saved contract adjustment whose NR_TERMO_ADITIVO
        ' is NULL.
        vlstrSQL += "  LEFT JOIN AJUSTEAUDESP A"
        vlstrSQL += "    ON A.CD_TP_AJUSTE = AP.CD_TP_AJUSTE"
        vlstrSQL += "   AND A.CD_UNIDADE_GESTORA = COALESCE(AP.CD_UNIDADE_GESTORA, P.cdUnidadeGestora)"
        vlstrSQL += "   AND A.DT_ANO_PROCESSO = AP.DT_ANO_PROCESSO"
        vlstrSQL += "   AND A.NR_PROCESSO = AP.NR_PROCESSO"
        vlstrSQL += "   AND A.CD_TIPO_PROCESSO = AP.CD_TIPO_PROCESSO"
        vlstrSQL += "   AND A.CD_TIPO_MODALIDADE = P.cdTipoModalidade"
        vlstrSQL += "   AND (A.DT_ANO_INSTRUMENTO_CONTRATUAL = AP.DT_ANO_INSTRUMENTO_CONTRATUAL OR (A.DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL AND AP.DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL))"
        vlstrSQL += "   AND (A.NR_INSTRUMENTO_CONTRATUAL = AP.NR_INSTRUMENTO_CONTRATUAL OR (A.NR_INSTRUMENTO_CONTRATUAL IS NULL AND AP.NR_INSTRUMENTO_CONTRATUAL IS NULL))"
        vlstrSQL += "   AND (A.NR_TERMO_ADITIVO = AP.NR_TERMO_ADITIVO OR (A.NR_TERMO_ADITIVO IS NULL AND AP.NR_TERMO_ADITIVO IS NULL))"
        vlstrSQL += "   AND (A.DT_ANO_EMPENHO = AP.DT_ANO_EMPENHO OR (A.DT_ANO_EMPENHO IS NULL AND AP.DT_ANO_EMPENHO IS NULL))"
        vlstrSQL += "   AND (A.NR_EMPENHO = AP.NR_EMPENHO OR (A.NR_EMPENHO IS NULL AND AP.NR_EMPENHO IS NULL))"
        ' Names are optional lookups, so missing ordenador or representante rows leave the names
        ' empty instead of dropping the row.
        vlstrSQL += "  LEFT JOIN OrdenadorDespesa O"
        vlstrSQL += "    ON O.cdOrdenador = A.CD_ORDENADOR"
        vlstrSQL += "  LEFT JOIN Representante R"
        vlstrSQL += "    ON R.nrCNPJCPF = A.NR_DOCUMENTO_REPRESENTANTE"
        ' The five mandatory filters pin the query to one process of one modality and UG; they are
        ' concatenated as numbers.
        vlstrSQL += " WHERE P.dtAnoProcesso = " & pardtAnoProcesso
        vlstrSQL += "   AND P.cdTipoProcesso = " & parcdTipoProcesso
        vlstrSQL += "   AND P.nrProcesso = " & parNrProcesso
        vlstrSQL += "   AND P.cdTipoModalidade = " & parCdTipoModalidade
        vlstrSQL += "   AND P.cdUnidadeGestora = " & parcdUnidadeGestora

        ' Comparing a numeric parameter with Nothing means comparing with 0. The filter is added
        ' only when both values are non-zero: year 5 with number 0 adds nothing.
        If parDtAnoEmpenho <> Nothing And parnrEmpenho <> Nothing Then
            vlstrSQL += "   AND AP.DT_ANO_EMPENHO = " & parDtAnoEmpenho
            vlstrSQL += "   AND AP.NR_EMPENHO = " & parnrEmpenho
        End If

        ' All three clauses are added together, so a caller that passes the instrument year and
        ' number must also pass its UG. Otherwise the filter becomes AP.CD_UNIDADE_GESTORA = 0.
        If pardtAnoInstrumentoContratual <> Nothing And parnrInstrumentoContratual <> Nothing Then
            vlstrSQL += "   AND AP.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoInstrumentoContratual
            vlstrSQL += "   AND AP.NR_INSTRUMENTO_CONTRATUAL = " & parnrInstrumentoContratual
            vlstrSQL += "   AND AP.CD_UNIDADE_GESTORA = " & parcdUnidadeGestoraInstrumentoContratual
        End If

        ' Narrows to one additive term when a non-zero number is given.
        If parnrTermoAditivo <> Nothing Then
            vlstrSQL += "   AND AP.NR_TERMO_ADITIVO = " & parnrTermoAditivo
        End If

        ' -1 is the "all types" sentinel, so 0 would still be applied as a real filter.
        If parCD_TP_AJUSTE <> -1 Then
            vlstrSQL += "   AND AP.CD_TP_AJUSTE = " & parCD_TP_AJUSTE
        End If

        ' SQL Server sorts NULLs first in ascending order, so empenho rows, which have no
        ' instrument, come before contract and additive term rows.
        vlstrSQL += " ORDER BY AP.DT_ANO_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "          AP.NR_INSTRUMENTO_CONTRATUAL,"
        vlstrSQL += "          AP.NR_TERMO_ADITIVO,"
        vlstrSQL += "          AP.DT_ANO_EMPENHO,"
        vlstrSQL += "          AP.NR_EMPENHO"

        Dim vlstrAjusteAudespui_Veiculos As clsAjusteAudesp_Veiculos
        Dim vlstrAjusteAudespui_Empenhos As clsAjusteAudesp_Empenhos
        Dim vlstrAjusteAudespui_Licenca As clsAjusteAudesp_Licenca

        ' Reused for both sequence lookups of each row.
        Dim vlstrCodigoAjuste As AUDESP_SEQUENCIA
        ' Using disposes the progress form on every exit, including the Exit Function below.
        Using vlfrmProgress As New Global.[AS].Comum.frmASGenericProgress("Aguarde..", True, False)

            ' Load failure ends the function with its initial False.
            If glfDados.LoadFromSQL(vlstrSQL, glbDataBaseODBC, 0, False) Then
                ' The seven extra columns are always added together, so testing one of them stands
                ' for all.
                If Not glfDados.FieldExists("AJUSTEAUDESP_VEICULOS") Then
                    glfDados.AddField("AJUSTEAUDESP_VEICULOS", SULibrary.enuContainerDataType.Object)
                    glfDados.AddField("AJUSTEAUDESP_EMPENHOS", SULibrary.enuContainerDataType.Object)
                    glfDados.AddField("AJUSTEAUDESP_LICENCA", SULibrary.enuContainerDataType.Object)
                    glfDados.AddField("CODIGO_AJUSTE", SULibrary.enuContainerDataType.String)
                    glfDados.AddField("NR_SEQUENCIA_AJUSTE", SULibrary.enuContainerDataType.Integer)
                    glfDados.AddField("CODIGO_TERMO_ADITIVO", SULibrary.enuContainerDataType.String)
                    glfDados.AddField("NR_SEQUENCIA_TERMO_ADITIVO", SULibrary.enuContainerDataType.Integer)

                End If

                ' Walks each row once, attaching the children and codes that Grava and the delete
                ' methods depend on.
                MoveFirst()
                While Not EOF
                    Dim vlstrMsg As String = String.Format("Processando Instrumento Contratual {0}/{1}", NR_INSTRUMENTO_CONTRATUAL, DT_ANO_INSTRUMENTO_CONTRATUAL)
                    ' Sets the same total on every pass; only IncProgressByOne moves the bar.
                    vlfrmProgress.SetTotalProgress(count)


                    ' Passes enuTipoInstrumentoContratual.Contrato for every row type, together
                    ' with the row's PKID, which is 0 or null for adjustments not saved yet.
                    vlstrAjusteAudespui_Veiculos = New clsAjusteAudesp_Veiculos
                    vlstrAjusteAudespui_Veiculos.Inicializa(DT_ANO_INSTRUMENTO_CONTRATUAL, NR_INSTRUMENTO_CONTRATUAL, enuTipoInstrumentoContratual.Contrato, CD_UNIDADE_GESTORA, NR_TERMO_ADITIVO, PKID)

                    ' Stored in the row so the AjusteAudesp_Veiculos property returns this
                    ' instance later; the local reference is cleared right after.
                    glfDados.FieldByName("AJUSTEAUDESP_VEICULOS").AsObject = vlstrAjusteAudespui_Veiculos
                    vlstrAjusteAudespui_Veiculos = Nothing


                    vlfrmProgress.Status(vlstrMsg & vbCrLf & "Buscando pedidos de empenho...")
                    ' Receives the instrument keys plus PKID and the process PKID, so it can find
                    ' the empenhos of this adjustment.
                    vlstrAjusteAudespui_Empenhos = New clsAjusteAudesp_Empenhos()
                    vlstrAjusteAudespui_Empenhos.Inicializa(DT_ANO_INSTRUMENTO_CONTRATUAL, NR_INSTRUMENTO_CONTRATUAL, CD_UNIDADE_GESTORA, NR_TERMO_ADITIVO, PKID, ID_PROCESSOLICITATORIO)

                    glfDados.FieldByName("AJUSTEAUDESP_EMPENHOS").AsObject = vlstrAjusteAudespui_Empenhos
                    vlstrAjusteAudespui_Empenhos = Nothing

                    vlstrAjusteAudespui_Licenca = New clsAjusteAudesp_Licenca
                    ' Licenca rows are keyed only by the adjustment PKID.
                    vlstrAjusteAudespui_Licenca.Inicializa(PKID)
                    glfDados.FieldByName("AJUSTEAUDESP_LICENCA").AsObject = vlstrAjusteAudespui_Licenca
                    vlstrAjusteAudespui_Licenca = Nothing
                    ' An additive term row takes its parent contract's code as CODIGO_AJUSTE. A
                    ' contract row takes its own code, and any other type uses Empenho.
                    If glfDados.FieldByName("CD_TP_AJUSTE").AsInteger = enuTipoAjuste_Audesp.TermoAditivo Then
                        vlstrCodigoAjuste = funRetornaCodigoAjuste(enuTipoAjuste_Audesp.Contrato)
                    Else
                        vlstrCodigoAjuste = funRetornaCodigoAjuste(If(glfDados.FieldByName("CD_TP_AJUSTE").AsInteger = enuTipoAjuste_Audesp.Contrato, enuTipoAjuste_Audesp.Contrato, enuTipoAjuste_Audesp.Empenho))
                    End If

                    ' Prefix and number are stored even when not found, as Nothing and 0.
                    glfDados.FieldByName("CODIGO_AJUSTE").AsString = vlstrCodigoAjuste.PREFIXO
                    glfDados.FieldByName("NR_SEQUENCIA_AJUSTE").AsInteger = vlstrCodigoAjuste.NR_SEQUENCIA

                    ' Every row also gets an additive term code lookup, whatever its type; see
                    ' funRetornaCodigoAjuste for how contract and empenho rows resolve it.
                    vlstrCodigoAjuste = funRetornaCodigoAjuste(enuTipoAjuste_Audesp.TermoAditivo)
                    glfDados.FieldByName("CODIGO_TERMO_ADITIVO").AsString = vlstrCodigoAjuste.PREFIXO
                    glfDados.FieldByName("NR_SEQUENCIA_TERMO_ADITIVO").AsInteger = vlstrCodigoAjuste.NR_SEQUENCIA

                    vlfrmProgress.IncProgressByOne()

                    ' Advancing last leaves the cursor at EOF once the loop ends.
                    MoveNext()
                End While
            Else
                '..Nao foi possivel carregar
                Exit Function
            End If
        End Using

        Return True

    End Function
    ''' <summary>
    ''' Returns True when any CONTRATO row matches the number, year and UG; a failed query returns
    ''' False.
    ''' </summary>
    Public Function VerificaExistenciaContrato(ByVal nrInstrumentoContratual As Integer, ByVal dtAnoInstrumentoContratual As Short, cdUnidadeGestora As Short) As Boolean
        Dim vlstrSQL As String = ""

        VerificaExistenciaContrato = False
        Dim vldatResultados As DAORecordset

        If Not supCreateRecordset(vlstrSQL &
                              " SELECT nrInstrumentoContratual FROM CONTRATO " &
                              "  WHERE nrInstrumentoContratual = " & nrInstrumentoContratual &
                              "  AND dtAnoInstrumentoContratual = " & dtAnoInstrumentoContratual &
                              "  AND cdunidadegestora = " & cdUnidadeGestora, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, vldatResultados) Then
            vldatResultados.Close()
            Exit Function
        End If

        ' The presence of any row is enough, and no fields are read.
        If Not vldatResultados.EOF Then
            VerificaExistenciaContrato = True
        End If
        vldatResultados.Close()
    End Function
    ''' <summary>
    ''' Same pattern as VerificaExistenciaContrato, with the additive term number as an extra key.
    ''' </summary>
    Public Function VerificaExistenciaTermoAditivo(ByVal nrInstrumentoContratual As Integer, ByVal dtAnoInstrumentoContratual As Short, cdUnidadeGestora As Short, ByVal nrTermoAditivo As Integer) As Boolean
        Dim vlstrSQL As String = ""

        VerificaExistenciaTermoAditivo = False
        Dim vldatResultados As DAORecordset

        If Not supCreateRecordset(vlstrSQL &
                              " SELECT nrTermoAditivo FROM TermoAditivo " &
                              "  WHERE nrInstrumentoContratual = " & nrInstrumentoContratual &
                              "  AND dtAnoInstrumentoContratual = " & dtAnoInstrumentoContratual &
                              "  AND cdunidadegestora = " & cdUnidadeGestora &
                              "  AND nrTermoAditivo = " & nrTermoAditivo, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, vldatResultados) Then
            vldatResultados.Close()
            Exit Function
        End If

        If Not vldatResultados.EOF Then
            VerificaExistenciaTermoAditivo = True
        End If
        vldatResultados.Close()
    End Function

    ''' <summary>
    ''' Checks DATAVIEW_PEDIDOEMPENHO by number, year, supplier and UG; True means at least one row
    ''' matches.
    ''' </summary>
    Public Function VerificaExistenciaEmpenho(ByVal nrEmpenho As Integer, ByVal dtAnoEmpenho As Short, ByVal cdFornecedor As Integer, ByVal cdUnidadeGestora As Short) As Boolean
        Dim vlstrSQL As String = ""

        VerificaExistenciaEmpenho = False
        Dim vldatResultados As DAORecordset

        If Not supCreateRecordset(vlstrSQL &
                              " SELECT nrEmpenho FROM DATAVIEW_PEDIDOEMPENHO " &
                              "  WHERE nrEmpenho = " & nrEmpenho &
                              "  AND dtAnoEmpenho = " & dtAnoEmpenho &
                              "  AND cdFornecedor = " & cdFornecedor &
                              "  AND cdUnidadeGestora = " & cdUnidadeGestora, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, vldatResultados) Then
            vldatResultados.Close()
            Exit Function
        End If

        If Not vldatResultados.EOF Then
            VerificaExistenciaEmpenho = True
        End If
        vldatResultados.Close()
    End Function

    ''' <summary>
    ''' Returns True when the empenho is already related to a different adjustment, meaning another
    ''' row with FL_RELACIONA_AJUSTE = 'S' exists. It also shows a warning that names that
    ''' adjustment. Note the sense is the reverse of VerificaPedidoEmpenhoEstaVinculadoContrato,
    ''' where True means allowed.
    ''' </summary>
    Public Function VerificaEmpenhoJaRelacionado(dtAnoEmpenho As Short, nrEmpenho As Integer, PKID As Integer) As Boolean
        Dim vlstrSQL As String = ""

        VerificaEmpenhoJaRelacionado = False
        Dim vldatResultados As DAORecordset

        ' Excluding FK_AJUSTEAUDESP = PKID keeps the adjustment being edited from counting as a
        ' conflict with itself.
        If Not supCreateRecordset(vlstrSQL &
                              " SELECT A.DT_ANO_INSTRUMENTO_CONTRATUAL, A.NR_INSTRUMENTO_CONTRATUAL, A.NR_TERMO_ADITIVO FROM AJUSTEAUDESP_EMPENHOS " &
                              "  INNER JOIN AJUSTEAUDESP A ON A.PKID = AJUSTEAUDESP_EMPENHOS.FK_AJUSTEAUDESP " &
                              "  WHERE AJUSTEAUDESP_EMPENHOS.nr_Empenho = " & nrEmpenho &
                              "  AND AJUSTEAUDESP_EMPENHOS.dt_Ano_Empenho = " & dtAnoEmpenho &
                              "  AND AJUSTEAUDESP_EMPENHOS.FL_RELACIONA_AJUSTE = 'S' " &
                              "  AND AJUSTEAUDESP_EMPENHOS.FK_AJUSTEAUDESP <> " & PKID, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, vldatResultados) Then
            vldatResultados.Close()
            Exit Function
        End If

        ' Only the first returned row is described in the message.
        If Not vldatResultados.EOF Then
            Dim msg As String = "O Pedido de Empenho " & nrEmpenho & "/" & dtAnoEmpenho & ", já foi relacionado ao "
            ' Additive term 2 of contract 15/7 reads "...relacionado ao Termo aditivo 2 do
            ' Contrato 15/7". A contract-level link has no term part.
            If vldatResultados("NR_TERMO_ADITIVO").Value > 0 Then
                msg = msg & "Termo aditivo " & vldatResultados("NR_TERMO_ADITIVO").Value & " do "
            End If
            msg = msg & "Contrato " & vldatResultados("NR_INSTRUMENTO_CONTRATUAL").Value & "/" & vldatResultados("DT_ANO_INSTRUMENTO_CONTRATUAL").Value

            supSMsgBox(msg, MsgBoxStyle.Exclamation)

            VerificaEmpenhoJaRelacionado = True
        End If
        vldatResultados.Close()



    End Function

    ''' <summary>
    ''' Saves the current row. PKID above zero gives an UPDATE, otherwise an INSERT whose new
    ''' identity is read back into PKID. Then the three children are saved, then, for rows that
    ''' existed before, the sequence prefixes, and finally a log entry. Each failed check returns
    ''' False at that point. No transaction is opened in this method, so the statements already run
    ''' stay in place.
    ''' </summary>
    Public Function Grava(ByVal parMenu) As Boolean
        Dim vlstrSQL As String = Nothing

        Grava = False

        Dim vlflgNovo As Boolean
        Dim vlDatRes As DAORecordset

        ' vlflgNovo records the branch taken; the sequence block and the log text depend on it
        ' later.
        If PKID > 0 Then
            vlflgNovo = False
            vlstrSQL += "UPDATE AJUSTEAUDESP"

            ' The third fugAjustaCampoSQL argument is True only for the five key columns that one
            ' or more UNION branches leave NULL.
            vlstrSQL += "   SET CD_TP_AJUSTE = " & fugAjustaCampoSQL(CD_TP_AJUSTE, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , CD_UNIDADE_GESTORA = " & fugAjustaCampoSQL(CD_UNIDADE_GESTORA, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , DT_ANO_PROCESSO = " & fugAjustaCampoSQL(DT_ANO_PROCESSO, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , NR_PROCESSO = " & fugAjustaCampoSQL(NR_PROCESSO, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , CD_TIPO_PROCESSO = " & fugAjustaCampoSQL(CD_TIPO_PROCESSO, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , CD_TIPO_MODALIDADE = " & fugAjustaCampoSQL(CD_TIPO_MODALIDADE, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , DT_ANO_INSTRUMENTO_CONTRATUAL = " & fugAjustaCampoSQL(DT_ANO_INSTRUMENTO_CONTRATUAL, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "     , NR_INSTRUMENTO_CONTRATUAL = " & fugAjustaCampoSQL(NR_INSTRUMENTO_CONTRATUAL, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "     , NR_TERMO_ADITIVO = " & fugAjustaCampoSQL(NR_TERMO_ADITIVO, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "     , DT_ANO_EMPENHO = " & fugAjustaCampoSQL(DT_ANO_EMPENHO, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "     , NR_EMPENHO = " & fugAjustaCampoSQL(NR_EMPENHO, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "     , FL_TA_EXIGEREFORCO = " & fugAjustaCampoSQL(FL_TA_EXIGEREFORCO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , DT_TA_AUTORIZACAO = " & fugAjustaCampoSQL(DT_TA_AUTORIZACAO, SULibrary.enuContainerDataType.Date_, False)
            vlstrSQL += "     , FL_OBRA_CONSTA_RELATORIO = " & fugAjustaCampoSQL(FL_OBRA_CONSTA_RELATORIO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_ARTIGO_11_14 = " & fugAjustaCampoSQL(FL_OBRA_ARTIGO_11_14, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_CONSTA_ALVARA = " & fugAjustaCampoSQL(FL_OBRA_CONSTA_ALVARA, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_CONDICOES_FISICAS = " & fugAjustaCampoSQL(FL_OBRA_CONDICOES_FISICAS, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_RODOVIARIA_SANEAM = " & fugAjustaCampoSQL(FL_OBRA_RODOVIARIA_SANEAM, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_ARTIGO_6_IX = " & fugAjustaCampoSQL(FL_OBRA_ARTIGO_6_IX, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_PADRONIZACAO_TIPO = " & fugAjustaCampoSQL(FL_OBRA_PADRONIZACAO_TIPO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_ART_CREA = " & fugAjustaCampoSQL(FL_OBRA_ART_CREA, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_TA_EXISTE_AUTORIZACAO = " & fugAjustaCampoSQL(FL_TA_EXISTE_AUTORIZACAO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , FL_OBRA_EXISTELICENCA = " & fugAjustaCampoSQL(FL_OBRA_EXISTELICENCA, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "     , DT_ORDEM_SERVICO = " & fugAjustaCampoSQL(DT_ORDEM_SERVICO, SULibrary.enuContainerDataType.Date_, False)
            vlstrSQL += "     , CD_ORDENADOR = " & fugAjustaCampoSQL(CD_ORDENADOR, SULibrary.enuContainerDataType.Integer, False)
            ' FL_ORDENADOR_ASSINOU is read through its getter, so an empty flag is sent as -99.
            vlstrSQL += "     , FL_ORDENADOR_ASSINOU = " & fugAjustaCampoSQL(FL_ORDENADOR_ASSINOU, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "     , NR_DOCUMENTO_REPRESENTANTE = " & fugAjustaCampoSQL(NR_DOCUMENTO_REPRESENTANTE, SULibrary.enuContainerDataType.shrtTexto, False)
            vlstrSQL += "     , FL_REPRESENTANTE_ASSINOU = " & fugAjustaCampoSQL(FL_REPRESENTANTE_ASSINOU, SULibrary.enuContainerDataType.Integer, False)
            ' Only the row with this PKID is updated.
            vlstrSQL += " WHERE PKID = " & PKID
        Else
            vlflgNovo = True
            ' The column list and the VALUES list hold the same 28 entries in the same order; any
            ' column added must go in both at the same position.
            vlstrSQL += "INSERT INTO AJUSTEAUDESP"

            vlstrSQL += "      (CD_TP_AJUSTE,"
            vlstrSQL += "       CD_UNIDADE_GESTORA,"
            vlstrSQL += "       AP.DT_ANO_PROCESSO,"
            vlstrSQL += "       NR_PROCESSO,"
            vlstrSQL += "       CD_TIPO_PROCESSO,"
            vlstrSQL += "       CD_TIPO_MODALIDADE,"
            vlstrSQL += "       DT_ANO_INSTRUMENTO_CONTRATUAL,"
            vlstrSQL += "       NR_INSTRUMENTO_CONTRATUAL,"
            vlstrSQL += "       NR_TERMO_ADITIVO,"
            vlstrSQL += "       DT_ANO_EMPENHO,"
            vlstrSQL += "       NR_EMPENHO,"
            vlstrSQL += "       FL_TA_EXIGEREFORCO,"
            vlstrSQL += "       DT_TA_AUTORIZACAO,"
            vlstrSQL += "       FL_OBRA_CONSTA_RELATORIO,"
            vlstrSQL += "       FL_OBRA_ARTIGO_11_14,"
            vlstrSQL += "       FL_OBRA_CONSTA_ALVARA,"
            vlstrSQL += "       FL_OBRA_CONDICOES_FISICAS,"
            vlstrSQL += "       FL_OBRA_RODOVIARIA_SANEAM,"
            vlstrSQL += "       FL_OBRA_ARTIGO_6_IX,"
            vlstrSQL += "       FL_OBRA_PADRONIZACAO_TIPO,"
            vlstrSQL += "       FL_OBRA_ART_CREA,"
            vlstrSQL += "       FL_TA_EXISTE_AUTORIZACAO,"
            vlstrSQL += "       FL_OBRA_EXISTELICENCA,"
            vlstrSQL += "       DT_ORDEM_SERVICO"
            vlstrSQL += "     , CD_ORDENADOR"
            vlstrSQL += "     , FL_ORDENADOR_ASSINOU"
            vlstrSQL += "     , NR_DOCUMENTO_REPRESENTANTE"
            vlstrSQL += "     , FL_REPRESENTANTE_ASSINOU)"
            vlstrSQL += " VALUES ("
            vlstrSQL += "         " & fugAjustaCampoSQL(CD_TP_AJUSTE, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(CD_UNIDADE_GESTORA, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(DT_ANO_PROCESSO, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(NR_PROCESSO, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(CD_TIPO_PROCESSO, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(CD_TIPO_MODALIDADE, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(DT_ANO_INSTRUMENTO_CONTRATUAL, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "       , " & fugAjustaCampoSQL(NR_INSTRUMENTO_CONTRATUAL, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "       , " & fugAjustaCampoSQL(NR_TERMO_ADITIVO, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "       , " & fugAjustaCampoSQL(DT_ANO_EMPENHO, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "       , " & fugAjustaCampoSQL(NR_EMPENHO, SULibrary.enuContainerDataType.Integer, True)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_TA_EXIGEREFORCO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(DT_TA_AUTORIZACAO, SULibrary.enuContainerDataType.Date_, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_CONSTA_RELATORIO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_ARTIGO_11_14, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_CONSTA_ALVARA, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_CONDICOES_FISICAS, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_RODOVIARIA_SANEAM, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_ARTIGO_6_IX, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_PADRONIZACAO_TIPO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_ART_CREA, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_TA_EXISTE_AUTORIZACAO, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_OBRA_EXISTELICENCA, SULibrary.enuContainerDataType.String, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(DT_ORDEM_SERVICO, SULibrary.enuContainerDataType.Date_, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(CD_ORDENADOR, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_ORDENADOR_ASSINOU, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(NR_DOCUMENTO_REPRESENTANTE, SULibrary.enuContainerDataType.shrtTexto, False)
            vlstrSQL += "       , " & fugAjustaCampoSQL(FL_REPRESENTANTE_ASSINOU, SULibrary.enuContainerDataType.Integer, False)
            vlstrSQL += "       )"
        End If

        ' On failure, nothing below runs: no PKID read-back, no child saves, no log.
        If Not supExecutaSQL(vlstrSQL, 0, Nothing) Then
            Exit Function
        End If

        ' PKID in the container is still 0 after an insert. IDENT_CURRENT returns the last
        ' identity generated for AJUSTEAUDESP by any session, and that value is written into PKID
        ' so the child saves below use it.
        If PKID = 0 Then
            vlstrSQL = Nothing

            vlstrSQL += " SELECT IDENT_CURRENT('AJUSTEAUDESP') ULTIMA_ID "

            ' The read-back goes through glbDataBaseODBC, while the insert ran through
            ' supExecutaSQL.
            If Not supConsultaSQL(vlstrSQL, 0, glbDataBaseODBC, vlDatRes) Then
                Exit Function
            End If
            If Not vlDatRes.EOF Then
                ' Writing the field makes the PKID property return the new key from here on.
                glfDados.FieldByName("PKID").AsInteger = vlDatRes("ULTIMA_ID").Value
            End If
            vlDatRes.Close()

        End If

        '..inclui ou altera as informacoes relativas aos veiculos
        AjusteAudesp_Veiculos.Grava(PKID)
        '..Inclui ou altera as informacoes relativas aos empenhos
        AjusteAudesp_Empenhos.Grava(PKID)

        '..Inclui ou altera as informacoes relativas as licencas
        AjusteAudesp_Licenca.Grava(PKID)

        ' Sequence prefixes are written back only for rows that existed before, and only when the
        ' stored prefix is not blank. A NR_SEQUENCIA_AJUSTE of 0, left by an unsuccessful lookup,
        ' is still passed to Inicializa.
        If Not vlflgNovo Then
            Dim vlclsAJUSTEAUDESP_SEQUENCIA As New clsAjusteAudesp_Sequencia
            If Not vlclsAJUSTEAUDESP_SEQUENCIA.Inicializa(NR_SEQUENCIA_AJUSTE) Then
                Exit Function
            End If

            If Trim(vlclsAJUSTEAUDESP_SEQUENCIA.PREFIXO) <> String.Empty Then
                ' The contract-level code is trimmed before saving; the additive term code below
                ' is saved as held in the field.
                vlclsAJUSTEAUDESP_SEQUENCIA.PREFIXO = Trim(CODIGO_AJUSTE)
                If Not vlclsAJUSTEAUDESP_SEQUENCIA.Grava(parMenu) Then
                    Exit Function
                End If
            End If

            ' The same helper instance is reinitialised with the additive term sequence key.
            If Not vlclsAJUSTEAUDESP_SEQUENCIA.Inicializa(NR_SEQUENCIA_TERMO_ADITIVO) Then
                Exit Function
            End If
            If Trim(vlclsAJUSTEAUDESP_SEQUENCIA.PREFIXO) <> String.Empty Then
                vlclsAJUSTEAUDESP_SEQUENCIA.PREFIXO = CODIGO_TERMO_ADITIVO
                If Not vlclsAJUSTEAUDESP_SEQUENCIA.Grava(parMenu) Then
                    Exit Function
                End If
            End If
            vlclsAJUSTEAUDESP_SEQUENCIA = Nothing

        End If

        ' The log text starts with "Inc " or "Alt " and then the process keys; a log failure
        ' returns False after all data was already written.
        If Not supLogAtualizacao(parMenu _
                                 , If(vlflgNovo, "Inc ", "Alt ") & "ProcessoLicitatorio - dtAnoProcesso = " & DT_ANO_PROCESSO _
                                    & "; cdTipoProcesso =" & CD_TIPO_PROCESSO _
                                    & ";  cdTipoModalidade = " & CD_TIPO_MODALIDADE _
                                    & "; nrProcesso = " & NR_PROCESSO _
                                  ) Then
            Exit Function
        End If

        Grava = True

    End Function

    ''' <summary>
    ''' Deletes the veiculos and empenhos children and then the AJUSTEAUDESP row, ignoring the
    ''' children's return values. Unlike Exclui, it leaves licenca rows alone and has no PKID check.
    ''' Returns True only when the delete and the log both succeed.
    ''' </summary>
    Public Function EXCLUIPARATERMOADITIVO(parMenu) As Boolean
        Dim vlstrSQL As String = Nothing
        EXCLUIPARATERMOADITIVO = False

        AjusteAudesp_Veiculos.Exclui(PKID, 0)
        AjusteAudesp_Empenhos.Exclui(PKID)


        If supExecutaSQL(vlstrSQL &
                         "DELETE AJUSTEAUDESP" &
                         " WHERE PKID = " & PKID, 0, Nothing) Then

            If Not supLogAtualizacao(parMenu, "Exc Ajuste AUDESP - dtAnoProcesso = " & DT_ANO_PROCESSO _
                                                 & "; cdTipoProcesso =" & CD_TIPO_PROCESSO _
                                                 & ";  cdTipoModalidade = " & CD_TIPO_MODALIDADE _
                                                 & "; nrProcesso = " & NR_PROCESSO) Then
                Exit Function
            End If

            EXCLUIPARATERMOADITIVO = True
        End If

    End Function
    '..Evento de Exclusao
    Public Function Exclui(parMenu) As Boolean

        ' Exclui deletes the three child sets, then the AJUSTEAUDESP row, then writes the log.
        ' When PKID is 0 or less it does nothing and returns True. Any exception shows the
        ' translated error and returns False.
        Try

            Exclui = False

            Dim vlstrSQL As String


            vlstrSQL = String.Empty

            ' Child Exclui results are not checked, so the parent delete runs even if a child
            ' delete reports failure.
            If PKID > 0 Then
                '.. Excluir obras relacionadas se houver
                AjusteAudesp_Veiculos.Exclui(PKID, 0)
                '.. Excluir empenhos relacionados se houver
                AjusteAudesp_Empenhos.Exclui(PKID)
                '.. Excluir licencas relacionadas se houver
                AjusteAudesp_Licenca.EXCLUI(PKID)

                ' Only the parent delete and the log decide the return value.
                If Not supExecutaSQL(vlstrSQL &
                                 "DELETE AJUSTEAUDESP" &
                                 " WHERE PKID = " & PKID, 0, Nothing) Then
                    Exit Function
                End If

                If Not supLogAtualizacao(parMenu, "Exc Ajuste AUDESP - dtAnoProcesso = " & DT_ANO_PROCESSO _
                                                     & "; cdTipoProcesso =" & CD_TIPO_PROCESSO _
                                                     & ";  cdTipoModalidade = " & CD_TIPO_MODALIDADE _
                                                     & "; nrProcesso = " & NR_PROCESSO) Then
                    Exit Function
                End If

            End If

            Exclui = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Exclui = False

        End Try

    End Function

    '..Evento de Excluir por processo
    Public Function ExcluiPorProcesso(ByVal parAnoProcesso As Integer,
                                            ByVal parNumeroProcesso As Long,
                                            ByVal parTipoProcesso As Integer) As Boolean

        ' Deletes every AJUSTEAUDESP row of a process, matched by year, number and type but not
        ' modality or UG. Each row's veiculos, empenhos and licenca children go first through
        ' fresh helper instances, then the row itself. The first failure returns False and leaves
        ' the rest untouched.
        Try
            Dim vlstrSQL As String = String.Empty

            Dim ResultadosAjustes As New SULibrary.clsContainer
            Dim vllclsAajustes_veiculos As New clsAjusteAudesp_Veiculos
            Dim vllclsAajustes_empenhos As New clsAjusteAudesp_Empenhos
            Dim vllclsAajustes_licencas As New clsAjusteAudesp_Licenca

            vlstrSQL += "SELECT PKID, CD_UNIDADE_GESTORA, DT_ANO_PROCESSO, NR_PROCESSO, CD_TIPO_PROCESSO, CD_TIPO_MODALIDADE "
            vlstrSQL += " FROM AJUSTEAUDESP "
            vlstrSQL += " WHERE DT_ANO_PROCESSO = " & parAnoProcesso
            vlstrSQL += " AND NR_PROCESSO = " & parNumeroProcesso
            vlstrSQL += " AND CD_TIPO_PROCESSO = " & parTipoProcesso
            ' The load result is not checked; the FieldCount guard below decides whether the loop
            ' runs, and an empty result ends the loop at once through EOF.
            ResultadosAjustes.LoadFromSQL(vlstrSQL, Nothing, 0, False)

            If ResultadosAjustes.FieldCount > 0 Then
                ResultadosAjustes.MoveFirst()

                While Not ResultadosAjustes.EOF

                    ' The PKID is read again for each call because the helpers take the key
                    ' directly instead of a container row.
                    If Not vllclsAajustes_veiculos.Exclui(ResultadosAjustes.FieldByName("PKID").AsInteger, 0) Then
                        Return False
                    End If

                    If Not vllclsAajustes_empenhos.Exclui(ResultadosAjustes.FieldByName("PKID").AsInteger) Then
                        Return False
                    End If

                    If Not vllclsAajustes_licencas.EXCLUI(ResultadosAjustes.FieldByName("PKID").AsInteger) Then
                        Return False
                    End If

                    vlstrSQL = String.Empty
                    ' The parent row is deleted only after all three child deletes reported
                    ' success.
                    vlstrSQL += String.Format("DELETE AJUSTEAUDESP WHERE PKID = {0} ", ResultadosAjustes.FieldByName("PKID").AsInteger)
                    If Not supExecutaSQL(vlstrSQL, 0, Nothing) Then
                        Return False
                    End If

                    ResultadosAjustes.MoveNext()
                End While
            End If

            Return True

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns True when a row matches all the given key values. Each of the five optional keys,
    ''' when passed as 0, becomes an IS NULL test, so an empenho adjustment with instrument year 0
    ''' matches rows whose DT_ANO_INSTRUMENTO_CONTRATUAL is NULL. A failed query leaves the result
    ''' False.
    ''' </summary>
    Public Function Existe(parCD_TP_AJUSTE As enuTipoAjuste_Audesp _
                           , parCD_UNIDADE_GESTORA As Short _
                           , parDT_ANO_PROCESSO As Short _
                           , parNR_PROCESSO As Integer _
                           , parCD_TIPO_PROCESSO As Short _
                           , parCD_TIPO_MODALIDADE As Short _
                           , parDT_ANO_INSTRUMENTO_CONTRATUAL As Short _
                           , parNR_INSTRUMENTO_CONTRATUAL As Integer _
                           , parNR_TERMO_ADITIVO As Integer _
                           , parDT_ANO_EMPENHO As Short _
                           , parNR_EMPENHO As Integer _
                           ) As Boolean

        Dim vlstrSQL As String = Nothing

        Existe = False

        vlstrSQL += "SELECT TOP 1 CD_TP_AJUSTE"
        vlstrSQL += "  FROM AJUSTEAUDESP"
        vlstrSQL += " WHERE CD_TP_AJUSTE = " & parCD_TP_AJUSTE
        vlstrSQL += "   AND CD_UNIDADE_GESTORA = " & parCD_UNIDADE_GESTORA
        vlstrSQL += "   AND DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO
        vlstrSQL += "   AND NR_PROCESSO = " & parNR_PROCESSO
        vlstrSQL += "   AND CD_TIPO_PROCESSO = " & parCD_TIPO_PROCESSO
        vlstrSQL += "   AND CD_TIPO_MODALIDADE = " & parCD_TIPO_MODALIDADE

        ' Zero stands for "no value" because each key maps to a NULL column in rows of other
        ' adjustment types.
        If parDT_ANO_INSTRUMENTO_CONTRATUAL <> Nothing Then
            vlstrSQL += "   AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & parDT_ANO_INSTRUMENTO_CONTRATUAL
        Else
            vlstrSQL += "   AND DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL"
        End If

        If parNR_INSTRUMENTO_CONTRATUAL <> Nothing Then
            vlstrSQL += "   AND NR_INSTRUMENTO_CONTRATUAL = " & parNR_INSTRUMENTO_CONTRATUAL
        Else
            vlstrSQL += "   AND NR_INSTRUMENTO_CONTRATUAL IS NULL"
        End If

        If parNR_TERMO_ADITIVO <> Nothing Then
            vlstrSQL += "   AND NR_TERMO_ADITIVO = " & parNR_TERMO_ADITIVO
        Else
            vlstrSQL += "   AND NR_TERMO_ADITIVO IS NULL"
        End If

        If parDT_ANO_EMPENHO <> Nothing Then
            vlstrSQL += "   AND DT_ANO_EMPENHO = " & parDT_ANO_EMPENHO
        Else
            vlstrSQL += "   AND DT_ANO_EMPENHO IS NULL"
        End If

        If parNR_EMPENHO <> Nothing Then
            vlstrSQL += "   AND NR_EMPENHO = " & parNR_EMPENHO
        Else
            vlstrSQL += "   AND NR_EMPENHO IS NULL"
        End If


        Dim vllRst As DAORecordset

        ' Existence is decided by whether TOP 1 returned a row; no column is read.
        If supConsultaSQL(vlstrSQL, 0, glbDataBaseODBC, vllRst) Then
            Existe = Not vllRst.EOF
        End If

    End Function

    '..Verifica se pedido de empenho esta vinculado a um contrato
    '..Caso esteja Apresenta msg informando que não sera possivel assoicar ao ajuste
    Public Function VerificaPedidoEmpenhoEstaVinculadoContrato(ByVal parAnoPedidoEmpenho As Short, ByVal parNumeroPedidoEmpenho As Integer,
                                                                ByVal parAnoContrato As Short, ByVal parNumeroContrato As Integer,
                                                                ByVal parUnidadeGestoraContrato As Short, parTipoPedidoEmpenho As enuTipoPedidoEmpenho,
                                                                parProcessoEhRegistroPreco As Boolean, parTipoAjuste As enuTipoAjuste_Audesp) As Boolean

        ' Returns False, after a warning, when a price-registration empenho is already linked in
        ' CONTRATO_ITEM to a contract other than this adjustment's. Returns True when it is not
        ' linked, when it is linked to the same contract, or when the check does not apply.
        Dim vlstrSQL As String = String.Empty
        Dim vlDatRes As DAORecordset

        ' The check applies only to a PedidoEmpenho, in a price-registration process, for a
        ' Contrato adjustment; every other combination returns True at once.
        If parTipoPedidoEmpenho = enuTipoPedidoEmpenho.PedidoEmpenho And parProcessoEhRegistroPreco And parTipoAjuste = enuTipoAjuste_Audesp.Contrato Then


            ' TOP 1 with this ORDER BY takes the link with the lowest UG, year and number, and
            ' only that row is compared below.
            If Not supCreateRecordset(vlstrSQL &
                                  " SELECT TOP 1 CD_UG, DT_ANO_INSTRUMENTO_CONTRATUAL, NR_INSTRUMENTO_CONTRATUAL " &
                                  " FROM CONTRATO_ITEM " &
                                  " WHERE DT_ANO_EMPENHO_RP = " & parAnoPedidoEmpenho &
                                  "   AND NR_EMPENHO_RP = " & parNumeroPedidoEmpenho &
                                  " ORDER BY CD_UG, DT_ANO_INSTRUMENTO_CONTRATUAL, NR_INSTRUMENTO_CONTRATUAL ", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpSnapshot, glbPlataforma, vlDatRes) Then
                vlDatRes.Close()
                Return False
            End If

            If Not vlDatRes.EOF Then
                ' Same UG, year and number as the adjustment's contract means the link is
                ' acceptable.
                If vlDatRes("CD_UG").Value = parUnidadeGestoraContrato _
                   And vlDatRes("DT_ANO_INSTRUMENTO_CONTRATUAL").Value = parAnoContrato _
                   And vlDatRes("NR_INSTRUMENTO_CONTRATUAL").Value = parNumeroContrato Then
                    '.. Está vinculado mas é o mesmo contrato do ajuste, deve poder relacionar este pedido de empenho.
                    VerificaPedidoEmpenhoEstaVinculadoContrato = True
                Else
                    ' The message names the contract found in CONTRATO_ITEM so the user can see
                    ' where the empenho is already used.
                    supMsgBox("Impossível relacionar o Pedido de  Empenho " & parNumeroPedidoEmpenho & "/" & parAnoPedidoEmpenho &
                              " a esse Ajuste, pois ele já está relacionado ao Contrato " & vlDatRes("NR_INSTRUMENTO_CONTRATUAL").Value &
                              "/" & vlDatRes("DT_ANO_INSTRUMENTO_CONTRATUAL").Value & " na funcionalidade Contrato.", MsgBoxStyle.Exclamation, "")
                    vlDatRes.Close()
                    Return False
                End If
            End If
            ' Reached when no link exists or when it is the same contract; both return True.
            vlDatRes.Close()
            Return True

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Loads into glfDados, the container every property reads, at most one row holding the
    ''' ordenador and representante fields of an existing adjustment. That adjustment matches the
    ''' process year and number, supplier, UG and type, and the most recent dtAjuste wins. Returns
    ''' True when such a row exists and False when none does or the query fails.
    ''' </summary>
    Public Function InicializaCamposSugestaoAjuste(parDtAnoProcesso As Short, parNrProcesso As Long, parCdUnidadeGestora As Integer, parCdFornecedor As Long, parTpAjuste As Short) As Boolean
        Try
            Dim vlstrSQL As String

            InicializaCamposSugestaoAjuste = False

            ' vlstrSQL starts as Nothing, and VB concatenation treats Nothing as an empty string,
            ' so the first += yields the text alone.
            vlstrSQL += " SELECT TOP 1 A.CD_ORDENADOR "
            vlstrSQL += " 	,A.FL_ORDENADOR_ASSINOU "
            vlstrSQL += " 	,A.NR_DOCUMENTO_REPRESENTANTE "
            vlstrSQL += " 	,A.FL_REPRESENTANTE_ASSINOU "
            vlstrSQL += " 	,O.nmOrdenador "
            vlstrSQL += " 	,R.nmRepresentante "
            vlstrSQL += " FROM ( "
            vlstrSQL += " 	SELECT IC.dtAnoProcesso AS DT_ANO_PROCESSO "
            vlstrSQL += " 		,IC.cdTipoProcesso AS CD_TIPO_PROCESSO "
            vlstrSQL += " 		,IC.nrProcesso AS NR_PROCESSO "
            vlstrSQL += " 		,IC.cdFornecedor "
            ' The branches here are tagged with the literals 1, 2 and 3 instead of the enum
            ' members that Inicializa uses; the INNER JOIN on CD_TP_AJUSTE below relies on these
            ' tags matching stored values.
            vlstrSQL += " 		,1 AS CD_TP_AJUSTE "
            vlstrSQL += " 		,C.dtAssinaturaContratada AS dtAjuste "
            vlstrSQL += " 		,IC.cdUnidadeGestora AS CD_UNIDADE_GESTORA "
            vlstrSQL += " 		,IC.dtAnoInstrumentoContratual AS DT_ANO_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		,IC.nrInstrumentoContratual AS NR_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		,NULL AS NR_TERMO_ADITIVO "
            vlstrSQL += " 		,NULL AS DT_ANO_EMPENHO "
            vlstrSQL += " 		,NULL AS NR_EMPENHO "
            vlstrSQL += " 	FROM INSTRUMENTOCONTRATUAL IC "
            vlstrSQL += " 	INNER JOIN CONTRATO C ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual "
            vlstrSQL += " 		AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual "
            vlstrSQL += " 		AND C.cdUnidadeGestora = IC.cdUnidadeGestora "
            vlstrSQL += " 	LEFT JOIN PROCESSOAUDESP PA ON PA.DT_ANO_PROCESSO = IC.dtAnoProcesso "
            vlstrSQL += " 		AND PA.CD_TIPO_PROCESSO = IC.cdTipoProcesso "
            vlstrSQL += " 		AND PA.NR_PROCESSO = IC.nrProcesso "
            vlstrSQL += " 	WHERE IC.tpInstrumentoContratual = 1 "
            vlstrSQL += " 		AND ( "
            vlstrSQL += " 			PA.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL "
            vlstrSQL += " 			OR PA.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 "
            vlstrSQL += " 			) "
            vlstrSQL += " 	 "
            vlstrSQL += " 	UNION ALL "
            vlstrSQL += " 	 "
            vlstrSQL += " 	SELECT IC.dtAnoProcesso AS DT_ANO_PROCESSO "
            vlstrSQL += " 		,IC.cdTipoProcesso AS CD_TIPO_PROCESSO "
            vlstrSQL += " 		,IC.nrProcesso AS NR_PROCESSO "
            vlstrSQL += " 		,IC.cdFornecedor "
            ' Same additive term source as Inicializa, restricted by the prefeitura's country and
            ' UF through TERMOADITIVOTCE.
            vlstrSQL += " 		,2 AS CD_TP_AJUSTE "
            vlstrSQL += " 		,TA.DT_ASSINATURA AS dtAjuste "
            vlstrSQL += " 		,TA.cdUnidadeGestora AS CD_UNIDADE_GESTORA "
            vlstrSQL += " 		,TA.dtAnoInstrumentoContratual AS DT_ANO_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		,TA.nrInstrumentoContratual AS NR_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		,TA.nrTermoAditivo AS NR_TERMO_ADITIVO "
            vlstrSQL += " 		,NULL AS DT_ANO_EMPENHO "
            vlstrSQL += " 		,NULL AS NR_EMPENHO "
            vlstrSQL += " 	FROM TERMOADITIVO TA "
            vlstrSQL += " 	INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoInstrumentoContratual = TA.dtAnoInstrumentoContratual "
            vlstrSQL += " 		AND IC.nrInstrumentoContratual = TA.nrInstrumentoContratual "
            vlstrSQL += " 		AND IC.tpInstrumentoContratual = 1 "
            vlstrSQL += " 	INNER JOIN TERMOADITIVOTCE AS TT ON TT.cdTermoAditivoTCE = TA.cdTermoAditivoTCE "
            vlstrSQL += " 		AND TT.CDPAIS = " & glbPrefeitura.cdPais
            vlstrSQL += " 		AND TT.CDUF = " & glbPrefeitura.cdUF
            vlstrSQL += " 	 "
            vlstrSQL += " 	UNION ALL "
            vlstrSQL += " 	 "
            vlstrSQL += " 	SELECT DISTINCT E.dtAnoProcesso AS DT_ANO_PROCESSO "
            vlstrSQL += " 		,E.cdTipoProcesso AS CD_TIPO_PROCESSO "
            vlstrSQL += " 		,E.nrProcesso AS NR_PROCESSO "
            vlstrSQL += " 		,E.cdFornecedor "
            vlstrSQL += " 		,3 AS CD_TP_AJUSTE "
            vlstrSQL += " 		,E.dtEmpenho AS dtAjuste "
            ' This empenho branch takes the UG from E.cdUnidadeGestora, whereas Inicializa's
            ' empenho branch selects NULL there.
            vlstrSQL += " 		,E.cdUnidadeGestora AS CD_UNIDADE_GESTORA "
            vlstrSQL += " 		,NULL AS DT_ANO_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		,NULL AS NR_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		,NULL AS NR_TERMO_ADITIVO "
            vlstrSQL += " 		,E.dtAnoEmpenho AS DT_ANO_EMPENHO "
            vlstrSQL += " 		,E.nrEmpenho AS NR_EMPENHO "
            vlstrSQL += " 	FROM DATAVIEW_PEDIDOEMPENHO E "
            vlstrSQL += " 	LEFT JOIN PROCESSOAUDESP PA ON PA.DT_ANO_PROCESSO = E.dtAnoProcesso "
            vlstrSQL += " 		AND PA.CD_TIPO_PROCESSO = E.cdTipoProcesso "
            vlstrSQL += " 		AND PA.NR_PROCESSO = E.nrProcesso "
            vlstrSQL += " 	WHERE ( "
            vlstrSQL += " 			( "
            vlstrSQL += " 				PA.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL "
            vlstrSQL += " 				AND NOT EXISTS ( "
            vlstrSQL += " 					SELECT TOP 1 IC.dtAnoInstrumentoContratual "
            vlstrSQL += " 					FROM INSTRUMENTOCONTRATUAL IC "
            vlstrSQL += " 					WHERE IC.tpInstrumentoContratual = 1 "
            vlstrSQL += " 						AND IC.dtAnoProcesso = E.dtAnoProcesso "
            vlstrSQL += " 						AND IC.cdTipoProcesso = E.cdTipoProcesso "
            vlstrSQL += " 						AND IC.nrProcesso = E.nrProcesso "
            vlstrSQL += " 					) "
            vlstrSQL += " 				) "
            ' Same inclusion rule for empenhos as in Inicializa: no PROCESSOAUDESP row and no type
            ' 1 instrument, or PROCESSOAUDESP type 2.
            vlstrSQL += " 			OR PA.CD_TP_AJUSTE_PRESTACAOCONTAS = 2 "
            vlstrSQL += " 			) "
            vlstrSQL += " 	) AS AP "
            vlstrSQL += " INNER JOIN PROCESSOLICITATORIO P ON P.dtAnoProcesso = AP.DT_ANO_PROCESSO "
            vlstrSQL += " 	AND P.cdTipoProcesso = AP.CD_TIPO_PROCESSO "
            vlstrSQL += " 	AND P.nrProcesso = AP.NR_PROCESSO "
            ' INNER JOIN, unlike Inicializa's LEFT JOIN, because only adjustments already saved
            ' can supply suggested values.
            vlstrSQL += " INNER JOIN AJUSTEAUDESP A ON A.CD_TP_AJUSTE = AP.CD_TP_AJUSTE "
            vlstrSQL += " 	AND A.CD_UNIDADE_GESTORA = COALESCE(AP.CD_UNIDADE_GESTORA, P.cdUnidadeGestora) "
            vlstrSQL += " 	AND A.DT_ANO_PROCESSO = AP.DT_ANO_PROCESSO "
            vlstrSQL += " 	AND A.NR_PROCESSO = AP.NR_PROCESSO "
            vlstrSQL += " 	AND A.CD_TIPO_PROCESSO = AP.CD_TIPO_PROCESSO "
            vlstrSQL += " 	AND A.CD_TIPO_MODALIDADE = P.cdTipoModalidade "
            vlstrSQL += " 	AND ( "
            vlstrSQL += " 		A.DT_ANO_INSTRUMENTO_CONTRATUAL = AP.DT_ANO_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		OR ( "
            vlstrSQL += " 			A.DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL "
            vlstrSQL += " 			AND AP.DT_ANO_INSTRUMENTO_CONTRATUAL IS NULL "
            vlstrSQL += " 			) "
            vlstrSQL += " 		) "
            vlstrSQL += " 	AND ( "
            vlstrSQL += " 		A.NR_INSTRUMENTO_CONTRATUAL = AP.NR_INSTRUMENTO_CONTRATUAL "
            vlstrSQL += " 		OR ( "
            vlstrSQL += " 			A.NR_INSTRUMENTO_CONTRATUAL IS NULL "
            vlstrSQL += " 			AND AP.NR_INSTRUMENTO_CONTRATUAL IS NULL "
            vlstrSQL += " 			) "
            vlstrSQL += " 		) "
            vlstrSQL += " 	AND ( "
            vlstrSQL += " 		A.NR_TERMO_ADITIVO = AP.NR_TERMO_ADITIVO "
            vlstrSQL += " 		OR ( "
            vlstrSQL += " 			A.NR_TERMO_ADITIVO IS NULL "
            vlstrSQL += " 			AND AP.NR_TERMO_ADITIVO IS NULL "
            vlstrSQL += " 			) "
            vlstrSQL += " 		) "
            vlstrSQL += " 	AND ( "
            vlstrSQL += " 		A.DT_ANO_EMPENHO = AP.DT_ANO_EMPENHO "
            vlstrSQL += " 		OR ( "
            vlstrSQL += " 			A.DT_ANO_EMPENHO IS NULL "
            vlstrSQL += " 			AND AP.DT_ANO_EMPENHO IS NULL "
            vlstrSQL += " 			) "
            vlstrSQL += " 		) "
            vlstrSQL += " 	AND ( "
            vlstrSQL += " 		A.NR_EMPENHO = AP.NR_EMPENHO "
            vlstrSQL += " 		OR ( "
            vlstrSQL += " 			A.NR_EMPENHO IS NULL "
            vlstrSQL += " 			AND AP.NR_EMPENHO IS NULL "
            vlstrSQL += " 			) "
            vlstrSQL += " 		) "
            vlstrSQL += " LEFT JOIN ORDENADORDESPESA O ON O.CDORDENADOR = A.CD_ORDENADOR "
            vlstrSQL += " LEFT JOIN REPRESENTANTE R ON R.NRCNPJCPF = A.NR_DOCUMENTO_REPRESENTANTE "
            ' Filters on the saved adjustment's process year and number, without the process type,
            ' and on the AP supplier, UG and type.
            vlstrSQL += " WHERE a.DT_ANO_PROCESSO = " & parDtAnoProcesso
            vlstrSQL += " 	AND a.NR_PROCESSO =  " & parNrProcesso
            vlstrSQL += " 	AND AP.cdFornecedor =  " & parCdFornecedor
            vlstrSQL += " 	AND AP.CD_UNIDADE_GESTORA = " & parCdUnidadeGestora
            vlstrSQL += " 	AND AP.CD_TP_AJUSTE = " & parTpAjuste
            ' Descending date combined with TOP 1 picks the latest adjustment as the suggestion.
            vlstrSQL += " ORDER BY ap.dtAjuste DESC "
            If Not glfDados.LoadFromSQL(vlstrSQL, glbDataBaseODBC, 0, False) Then
                Exit Function
            End If

            ' True only when a suggestion row was loaded.
            InicializaCamposSugestaoAjuste = Not glfDados.EOF


            Return InicializaCamposSugestaoAjuste

        Catch ex As Exception
            ' Any exception shows the translated error and returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            Return False

        End Try

    End Function

End Class
