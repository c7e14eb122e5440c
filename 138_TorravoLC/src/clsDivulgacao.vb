' Wraps the DIVULGACAO table as a set of rows held in one SULibrary container, with each column of
' the current row exposed as a typed property and cursor members to move between the loaded rows.
' Inicializa fills the container with the rows for one process key (year, process type, process
' number, and optionally the publication sequence). Callers then walk the rows and read or change
' properties. Grava inserts or updates the current row, and Exclui deletes it; both then write an
' entry through supLogAtualizacao. MenorDataPublicacao scans every loaded row for the earliest
' non-empty publication date. Every statement is SQL text built by concatenation and run through
' the SULibrary helpers, and failures come back either as a False result or as a re-raised error.
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' A row cursor over DIVULGACAO: one instance is loaded, then navigated and edited in place. Grava
''' and Exclui find their target row only through the four key properties of the current row.
''' Whichever row the cursor points at when they are called is the one written or deleted.
''' </summary>
Public Class clsDIVULGACAO
    ''' <summary>
    ''' Holds the loaded rows and the current position. Every property getter and setter below reads
    ''' or writes the named column on whichever row Index selects, so moving the cursor changes what
    ''' all the properties return. In this class only Grava and Exclui send changes to the table.
    ''' </summary>
    Dim glfDados As New SULibrary.clsContainer

    ''' <summary>
    ''' Passed straight through from the container. MenorDataPublicacao relies on this turning True
    ''' once MoveNext steps past the last row, which ends its loop.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Lets callers jump straight to a row by position instead of stepping to it. The position
    ''' chosen here decides which row Grava and Exclui act on, because both read their key values
    ''' from the current row.
    ''' </summary>
    Public Property [Index]() As Integer
        Get
            [Index] = glfDados.Index
        End Get
        Set(ByVal pValue As Integer)
            glfDados.Index = pValue
        End Set
    End Property

    ''' <summary>
    ''' Number of rows produced by the last load. Inicializa turns Count &gt; 0 into its result, so
    ''' a process with no publication rows yields False even though the query itself ran.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    ''' <summary>
    ''' Repositions to the first loaded row. MenorDataPublicacao calls this itself before scanning,
    ''' so callers do not need to.
    ''' </summary>
    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    ''' <summary>
    ''' Advances one row, and EOF becomes True after the last one. This is the stepping used by
    ''' MenorDataPublicacao.
    ''' </summary>
    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' First of the four values that together identify a row. Grava's existence check, its UPDATE
    ''' WHERE clause and Exclui's DELETE all filter on dtAnoProcesso, cdTipoProcesso, nrProcesso and
    ''' NR_SEQUENCIAL_PUBLICACAO from the current row. Changing any of them before Grava makes it
    ''' look for a different row, and insert one if none exists, rather than rename the existing
    ''' row.
    ''' </summary>
    Public Property dtAnoProcesso() As Int16
        Get
            dtAnoProcesso = glfDados("dtAnoProcesso").AsInteger
        End Get
        Set(ByVal pValue As Int16)
            glfDados("dtAnoProcesso").AsInteger = pValue
        End Set
    End Property

    ''' <summary>
    ''' Second key part. Like the year it is held as Int16, and the WHERE clauses write it into the
    ''' SQL as its plain decimal text.
    ''' </summary>
    Public Property cdTipoProcesso() As Int16
        Get
            cdTipoProcesso = glfDados("cdTipoProcesso").AsInteger
        End Get
        Set(ByVal pValue As Int16)
            glfDados("cdTipoProcesso").AsInteger = pValue
        End Set
    End Property

    ''' <summary>
    ''' Third key part, read from and written to the column spelled nrProcesso, the same spelling
    ''' every SQL statement below uses.
    ''' </summary>
    Public Property NrProcesso() As Integer
        Get
            NrProcesso = glfDados("nrProcesso").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("nrProcesso").AsInteger = pValue
        End Set
    End Property

    ''' <summary>
    ''' Date columns ending in R are loaded and saved with the rest of the row. Unlike the
    ''' P-suffixed dates, MenorDataPublicacao never examines them.
    ''' </summary>
    Public Property dtAvisoDiarioOficialR() As Date
        Get
            dtAvisoDiarioOficialR = glfDados("dtAvisoDiarioOficialR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtAvisoDiarioOficialR").AsDate = pValue
        End Set
    End Property

    Public Property dtJornalGrandeCirculacaoR() As Date
        Get
            dtJornalGrandeCirculacaoR = glfDados("dtJornalGrandeCirculacaoR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtJornalGrandeCirculacaoR").AsDate = pValue
        End Set
    End Property

    Public Property dtJornalLocalR() As Date
        Get
            dtJornalLocalR = glfDados("dtJornalLocalR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtJornalLocalR").AsDate = pValue
        End Set
    End Property

    Public Property dtOrgaoOficialR() As Date
        Get
            dtOrgaoOficialR = glfDados("dtOrgaoOficialR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtOrgaoOficialR").AsDate = pValue
        End Set
    End Property

    ''' <summary>
    ''' dtEditalP and the other P-suffixed dates are the candidates MenorDataPublicacao compares. An
    ''' empty value in any of them is skipped, not treated as the earliest date.
    ''' </summary>
    Public Property dtEditalP() As Date
        Get
            dtEditalP = glfDados("dtEditalP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtEditalP").AsDate = pValue
        End Set
    End Property

    Public Property dtRelacaoP() As Date
        Get
            dtRelacaoP = glfDados("dtRelacaoP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtRelacaoP").AsDate = pValue
        End Set
    End Property

    Public Property dtAvisoDiarioOficialP() As Date
        Get
            dtAvisoDiarioOficialP = glfDados("dtAvisoDiarioOficialP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtAvisoDiarioOficialP").AsDate = pValue
        End Set
    End Property

    Public Property dtJornalGrandeCirculacaoP() As Date
        Get
            dtJornalGrandeCirculacaoP = glfDados("dtJornalGrandeCirculacaoP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtJornalGrandeCirculacaoP").AsDate = pValue
        End Set
    End Property

    Public Property dtJornalLocalP() As Date
        Get
            dtJornalLocalP = glfDados("dtJornalLocalP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtJornalLocalP").AsDate = pValue
        End Set
    End Property

    Public Property dtQuadroAvisoP() As Date
        Get
            dtQuadroAvisoP = glfDados("dtQuadroAvisoP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtQuadroAvisoP").AsDate = pValue
        End Set
    End Property

    Public Property dtOrgaoOficialP() As Date
        Get
            dtOrgaoOficialP = glfDados("dtOrgaoOficialP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtOrgaoOficialP").AsDate = pValue
        End Set
    End Property

    ''' <summary>
    ''' Name columns are strings. Grava formats them with infString through fugAjustaCampoSQL, while
    ''' the numeric cd columns use infNumber and the dates use infDateTime_ddmmyyyy.
    ''' </summary>
    Public Property nmJornalGrandeCirculacao() As String
        Get
            nmJornalGrandeCirculacao = glfDados("nmJornalGrandeCirculacao").AsString
        End Get
        Set(ByVal pValue As String)
            glfDados("nmJornalGrandeCirculacao").AsString = pValue
        End Set
    End Property

    Public Property nmJornalLocal() As String
        Get
            nmJornalLocal = glfDados("nmJornalLocal").AsString
        End Get
        Set(ByVal pValue As String)
            glfDados("nmJornalLocal").AsString = pValue
        End Set
    End Property

    Public Property nmOrgaoOficial() As String
        Get
            nmOrgaoOficial = glfDados("nmOrgaoOficial").AsString
        End Get
        Set(ByVal pValue As String)
            glfDados("nmOrgaoOficial").AsString = pValue
        End Set
    End Property

    ''' <summary>
    ''' Code columns are Integer. Both the INSERT and the UPDATE branch of Grava write each one with
    ''' infNumber formatting.
    ''' </summary>
    Public Property cdOrgaoOficial() As Integer
        Get
            cdOrgaoOficial = glfDados("cdOrgaoOficial").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdOrgaoOficial").AsInteger = pValue
        End Set
    End Property

    Public Property cdJornalGrandeCirculacao() As Integer
        Get
            cdJornalGrandeCirculacao = glfDados("cdJornalGrandeCirculacao").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdJornalGrandeCirculacao").AsInteger = pValue
        End Set
    End Property

    Public Property cdJornalLocal() As Integer
        Get
            cdJornalLocal = glfDados("cdJornalLocal").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdJornalLocal").AsInteger = pValue
        End Set
    End Property

    Public Property cdDiarioOficial() As Integer
        Get
            cdDiarioOficial = glfDados("cdDiarioOficial").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdDiarioOficial").AsInteger = pValue
        End Set
    End Property

    Public Property cdOrgaoOficialEstado() As Integer
        Get
            cdOrgaoOficialEstado = glfDados("cdOrgaoOficialEstado").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdOrgaoOficialEstado").AsInteger = pValue
        End Set
    End Property

    Public Property cdOrgaoOficialEletronico() As Integer
        Get
            cdOrgaoOficialEletronico = glfDados("cdOrgaoOficialEletronico").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdOrgaoOficialEletronico").AsInteger = pValue
        End Set
    End Property

    Public Property dtOrgaoOficialEstadoR() As Date
        Get
            dtOrgaoOficialEstadoR = glfDados("dtOrgaoOficialEstadoR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtOrgaoOficialEstadoR").AsDate = pValue
        End Set
    End Property

    ''' <summary>
    ''' Spelled dtOrgaooficialEstadoP, with a lowercase o, both as the property and as the column
    ''' name in every SQL statement. When editing any one occurrence, keep all the spellings
    ''' aligned.
    ''' </summary>
    Public Property dtOrgaooficialEstadoP() As Date
        Get
            dtOrgaooficialEstadoP = glfDados("dtOrgaooficialEstadoP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtOrgaooficialEstadoP").AsDate = pValue
        End Set
    End Property

    Public Property dtOrgaoOficialEletronicoR() As Date
        Get
            dtOrgaoOficialEletronicoR = glfDados("dtOrgaoOficialEletronicoR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtOrgaoOficialEletronicoR").AsDate = pValue
        End Set
    End Property

    Public Property dtOrgaoOficialEletronicoP() As Date
        Get
            dtOrgaoOficialEletronicoP = glfDados("dtOrgaoOficialEletronicoP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtOrgaoOficialEletronicoP").AsDate = pValue
        End Set
    End Property

    ''' <summary>
    ''' The dtVigencia columns are stored and reloaded like the other dates, but no calculation in
    ''' this class uses them.
    ''' </summary>
    Public Property dtVigenciaOrgaoOficial() As Date
        Get
            dtVigenciaOrgaoOficial = glfDados("dtVigenciaOrgaoOficial").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaOrgaoOficial").AsDate = pValue
        End Set
    End Property

    Public Property dtVigenciaJornalGrandeCirculacao() As Date
        Get
            dtVigenciaJornalGrandeCirculacao = glfDados("dtVigenciaJornalGrandeCirculacao").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaJornalGrandeCirculacao").AsDate = pValue
        End Set
    End Property

    Public Property dtVigenciaJornalLocal() As Date
        Get
            dtVigenciaJornalLocal = glfDados("dtVigenciaJornalLocal").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaJornalLocal").AsDate = pValue
        End Set
    End Property

    Public Property dtVigenciaDiarioOficial() As Date
        Get
            dtVigenciaDiarioOficial = glfDados("dtVigenciaDiarioOficial").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaDiarioOficial").AsDate = pValue
        End Set
    End Property

    Public Property dtVigenciaOrgaoOficialEstado() As Date
        Get
            dtVigenciaOrgaoOficialEstado = glfDados("dtVigenciaOrgaoOficialEstado").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaOrgaoOficialEstado").AsDate = pValue
        End Set
    End Property

    Public Property dtVigenciaOrgaoOficialEletronico() As Date
        Get
            dtVigenciaOrgaoOficialEletronico = glfDados("dtVigenciaOrgaoOficialEletronico").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaOrgaoOficialEletronico").AsDate = pValue
        End Set
    End Property

    Public Property cdMuralPublico() As Integer
        Get
            cdMuralPublico = glfDados("cdMuralPublico").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdMuralPublico").AsInteger = pValue
        End Set
    End Property

    Public Property dtVigenciaMuralPublico() As Date
        Get
            dtVigenciaMuralPublico = glfDados("dtVigenciaMuralPublico").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaMuralPublico").AsDate = pValue
        End Set
    End Property

    Public Property dtMuralPublicoR() As Date
        Get
            dtMuralPublicoR = glfDados("dtMuralPublicoR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtMuralPublicoR").AsDate = pValue
        End Set
    End Property

    Public Property dtMuralPublicoP() As Date
        Get
            dtMuralPublicoP = glfDados("dtMuralPublicoP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtMuralPublicoP").AsDate = pValue
        End Set
    End Property

    Public Property cdDiarioJustica() As Integer
        Get
            cdDiarioJustica = glfDados("cdDiarioJustica").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdDiarioJustica").AsInteger = pValue
        End Set
    End Property

    Public Property dtVigenciaDiarioJustica() As Date
        Get
            dtVigenciaDiarioJustica = glfDados("dtVigenciaDiarioJustica").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaDiarioJustica").AsDate = pValue
        End Set
    End Property

    Public Property dtDiarioJusticaR() As Date
        Get
            dtDiarioJusticaR = glfDados("dtDiarioJusticaR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtDiarioJusticaR").AsDate = pValue
        End Set
    End Property

    Public Property dtDiarioJusticaP() As Date
        Get
            dtDiarioJusticaP = glfDados("dtDiarioJusticaP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtDiarioJusticaP").AsDate = pValue
        End Set
    End Property

    Public Property cdDiarioAssembleia() As Integer
        Get
            cdDiarioAssembleia = glfDados("cdDiarioAssembleia").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdDiarioAssembleia").AsInteger = pValue
        End Set
    End Property

    Public Property dtVigenciaDiarioAssembleia() As Date
        Get
            dtVigenciaDiarioAssembleia = glfDados("dtVigenciaDiarioAssembleia").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaDiarioAssembleia").AsDate = pValue
        End Set
    End Property

    Public Property dtDiarioAssembleiaR() As Date
        Get
            dtDiarioAssembleiaR = glfDados("dtDiarioAssembleiaR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtDiarioAssembleiaR").AsDate = pValue
        End Set
    End Property

    Public Property dtDiarioAssembleiaP() As Date
        Get
            dtDiarioAssembleiaP = glfDados("dtDiarioAssembleiaP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtDiarioAssembleiaP").AsDate = pValue
        End Set
    End Property

    Public Property cdDiarioOficialTribunal() As Integer
        Get
            cdDiarioOficialTribunal = glfDados("cdDiarioOficialTribunal").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("cdDiarioOficialTribunal").AsInteger = pValue
        End Set
    End Property

    ''' <summary>
    ''' In every column list this sits beside cdDiarioOficialTribunal and the
    ''' dtDiarioOficialTribunal dates, although its name does not share their pattern. A search by
    ''' that pattern misses it.
    ''' </summary>
    Public Property dtVigenciaDiarioElecTribConta() As Date
        Get
            dtVigenciaDiarioElecTribConta = glfDados("dtVigenciaDiarioElecTribConta").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtVigenciaDiarioElecTribConta").AsDate = pValue
        End Set
    End Property

    Public Property dtDiarioOficialTribunalR() As Date
        Get
            dtDiarioOficialTribunalR = glfDados("dtDiarioOficialTribunalR").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtDiarioOficialTribunalR").AsDate = pValue
        End Set
    End Property

    Public Property dtDiarioOficialTribunalP() As Date
        Get
            dtDiarioOficialTribunalP = glfDados("dtDiarioOficialTribunalP").AsDate
        End Get
        Set(ByVal pValue As Date)
            glfDados("dtDiarioOficialTribunalP").AsDate = pValue
        End Set
    End Property

    ''' <summary>
    ''' Fourth key part; it tells apart the several publication rows of one process. Inicializa can
    ''' load all of them at once by omitting it, whereas Grava and Exclui always include it in their
    ''' WHERE clauses.
    ''' </summary>
    Public Property NR_SEQUENCIAL_PUBLICACAO() As Integer
        Get
            NR_SEQUENCIAL_PUBLICACAO = glfDados("NR_SEQUENCIAL_PUBLICACAO").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("NR_SEQUENCIAL_PUBLICACAO").AsInteger = pValue
        End Set
    End Property

    ''' <summary>
    ''' Saved as a plain number with the rest of the row; no filter uses it.
    ''' </summary>
    Public Property FK_TIPO_EVENTO_TCE() As Integer
        Get
            FK_TIPO_EVENTO_TCE = glfDados("FK_TIPO_EVENTO_TCE").AsInteger
        End Get
        Set(ByVal pValue As Integer)
            glfDados("FK_TIPO_EVENTO_TCE").AsInteger = pValue
        End Set
    End Property

    ''' <summary>
    ''' Loads into glfDados the DIVULGACAO rows that match the given process key, and returns True
    ''' when at least one row came back. Without the sequence argument the result can hold several
    ''' rows, one per publication, which the cursor members then walk. A failed load returns False.
    ''' An exception is re-raised with Inicializa as its source rather than turned into False.
    ''' </summary>
    Public Function Inicializa(ByVal pardtAnoProcesso As Int16, _
                               ByVal parcdTipoProcesso As Int16, _
                               ByVal parNrProcesso As Integer, _
                               Optional ByVal parNR_SEQUENCIAL_PUBLICACAO As Integer = Nothing) As Boolean

        Dim SQLAux As String = ""

        Try
            'inicializa retorno
            Inicializa = False

            'inicializa SQLAux
            SQLAux = vbNullString

            'comando select
            SQLAux = SQLAux & "SELECT dtAnoProcesso"
            ' The SELECT list names every column the properties read. A column left out here is
            ' not present in the loaded rows for its property to read. Keep this list, the INSERT
            ' column list and the UPDATE SET list in step with the properties.
            SQLAux = SQLAux & "     , cdTipoProcesso"
            SQLAux = SQLAux & "     , nrProcesso"
            SQLAux = SQLAux & "     , dtAvisoDiarioOficialR"
            SQLAux = SQLAux & "     , dtJornalGrandeCirculacaoR"
            SQLAux = SQLAux & "     , dtJornalLocalR"
            SQLAux = SQLAux & "     , dtOrgaoOficialR"
            SQLAux = SQLAux & "     , dtEditalP"
            SQLAux = SQLAux & "     , dtRelacaoP"
            SQLAux = SQLAux & "     , dtAvisoDiarioOficialP"
            SQLAux = SQLAux & "     , dtJornalGrandeCirculacaoP"
            SQLAux = SQLAux & "     , dtJornalLocalP"
            SQLAux = SQLAux & "     , dtQuadroAvisoP"
            SQLAux = SQLAux & "     , dtOrgaoOficialP"
            SQLAux = SQLAux & "     , nmJornalGrandeCirculacao"
            SQLAux = SQLAux & "     , nmJornalLocal"
            SQLAux = SQLAux & "     , nmOrgaoOficial"
            SQLAux = SQLAux & "     , cdOrgaoOficial"
            SQLAux = SQLAux & "     , cdJornalGrandeCirculacao"
            SQLAux = SQLAux & "     , cdJornalLocal"
            SQLAux = SQLAux & "     , cdDiarioOficial"
            SQLAux = SQLAux & "     , cdOrgaoOficialEstado"
            SQLAux = SQLAux & "     , cdOrgaoOficialEletronico"
            SQLAux = SQLAux & "     , dtOrgaoOficialEstadoR"
            SQLAux = SQLAux & "     , dtOrgaooficialEstadoP"
            SQLAux = SQLAux & "     , dtOrgaoOficialEletronicoR"
            SQLAux = SQLAux & "     , dtOrgaoOficialEletronicoP"
            SQLAux = SQLAux & "     , dtVigenciaOrgaoOficial"
            SQLAux = SQLAux & "     , dtVigenciaJornalGrandeCirculacao"
            SQLAux = SQLAux & "     , dtVigenciaJornalLocal"
            SQLAux = SQLAux & "     , dtVigenciaDiarioOficial"
            SQLAux = SQLAux & "     , dtVigenciaOrgaoOficialEstado"
            SQLAux = SQLAux & "     , dtVigenciaOrgaoOficialEletronico"
            SQLAux = SQLAux & "     , cdMuralPublico"
            SQLAux = SQLAux & "     , dtVigenciaMuralPublico"
            SQLAux = SQLAux & "     , dtMuralPublicoR"
            SQLAux = SQLAux & "     , dtMuralPublicoP"
            SQLAux = SQLAux & "     , cdDiarioJustica"
            SQLAux = SQLAux & "     , dtVigenciaDiarioJustica"
            SQLAux = SQLAux & "     , dtDiarioJusticaR"
            SQLAux = SQLAux & "     , dtDiarioJusticaP"
            SQLAux = SQLAux & "     , cdDiarioAssembleia"
            SQLAux = SQLAux & "     , dtVigenciaDiarioAssembleia"
            SQLAux = SQLAux & "     , dtDiarioAssembleiaR"
            SQLAux = SQLAux & "     , dtDiarioAssembleiaP"
            SQLAux = SQLAux & "     , cdDiarioOficialTribunal"
            SQLAux = SQLAux & "     , dtVigenciaDiarioElecTribConta"
            SQLAux = SQLAux & "     , dtDiarioOficialTribunalR"
            SQLAux = SQLAux & "     , dtDiarioOficialTribunalP"
            SQLAux = SQLAux & "     , NR_SEQUENCIAL_PUBLICACAO"
            SQLAux = SQLAux & "     , FK_TIPO_EVENTO_TCE"
            SQLAux = SQLAux & "  FROM DIVULGACAO"
            ' Key values are concatenated as their decimal text. For example, year 2020, type 3
            ' and number 145 produce WHERE dtAnoProcesso = 2020 AND cdTipoProcesso = 3 AND
            ' nrProcesso = 145.
            SQLAux = SQLAux & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            SQLAux = SQLAux & "   AND cdTipoProcesso = " & parcdTipoProcesso
            SQLAux = SQLAux & "   AND nrProcesso = " & parNrProcesso
            ' Nothing as the default of an Integer parameter is 0, so this test means "not zero".
            ' Passing 0 explicitly behaves exactly like omitting the argument, and a row stored
            ' with sequence 0 cannot be picked out alone through this filter.
            If parNR_SEQUENCIAL_PUBLICACAO <> Nothing Then
                ' Appended only in the non-zero case. Without this line the statement returns
                ' every publication of the process.
                SQLAux = SQLAux & "   AND NR_SEQUENCIAL_PUBLICACAO = " & parNR_SEQUENCIAL_PUBLICACAO
            End If

            'executa comando
            If Not glfDados.LoadFromSQL(SQLAux, glbDataBaseODBC, 0, False) Then
                ' A load failure returns the False assigned at the top of the Try.
                Exit Function
            End If

            'inicializa retorno
            Inicializa = (glfDados.Count > 0)

        Catch e As Exception
            ' Err.Raise inside the Catch throws again with the caught error's number, description
            ' and help data, but with Inicializa as the source. Callers therefore see an
            ' exception, not a False result.
            Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' <summary>
    ''' Writes the current row back to DIVULGACAO, then records an Inc or Alt entry in the update
    ''' log under parMenu. It first checks whether a row with the same four key values exists, and
    ''' chooses INSERT or UPDATE from that. Every column is taken from the current row's properties,
    ''' so an update rewrites all columns, not only the changed ones. Returns True only when the
    ''' existence query, the write and the log entry all succeed; an exception is re-raised with
    ''' Grava as its source.
    ''' </summary>
    Public Function Grava(ByVal parMenu As Object) As Boolean
        Dim SQLAux As String = ""
        ' Receives the open result of the existence query from supConsultaSQL; only its EOF flag
        ' is used.
        Dim ctmAux As DAORecordset
        Dim Inclusao As Boolean

        Try
            'inicializa retorno
            Grava = False

            'inicializa SQLAux
            SQLAux = vbNullString

            'verifica se o registro já existe
            SQLAux = SQLAux & "SELECT TOP 1 1" & vbCrLf
            SQLAux = SQLAux & "  FROM DIVULGACAO" & vbCrLf
            ' SELECT TOP 1 1 returns at most one row holding a constant. The check only needs to
            ' find whether a match exists, and the selected value is never read.
            SQLAux = SQLAux & " WHERE dtAnoProcesso = " & dtAnoProcesso & vbCrLf
            SQLAux = SQLAux & "   AND cdTipoProcesso = " & cdTipoProcesso & vbCrLf
            SQLAux = SQLAux & "   AND nrProcesso = " & NrProcesso & vbCrLf
            ' Unlike Inicializa, all four key parts are required here, so Grava always addresses
            ' one specific publication.
            SQLAux = SQLAux & "   AND NR_SEQUENCIAL_PUBLICACAO = " & NR_SEQUENCIAL_PUBLICACAO & vbCrLf


            ' If the existence query fails, Grava ends with False before anything is written.
            If Not supConsultaSQL(SQLAux, 0, glbDataBaseODBC, ctmAux) Then
                Exit Function
            End If

            ' EOF right after opening means no row has these key values, which selects INSERT; any
            ' match selects UPDATE. The same flag later chooses the Inc or Alt prefix of the log
            ' message.
            Inclusao = ctmAux.EOF

            ' Closed as soon as the flag is read, so the result set is not held open during the
            ' write that follows.
            ctmAux.Close()

            ' Reset before reuse. In VB, concatenating a String that is Nothing with text yields
            ' just the text, so the INSERT or UPDATE text starts empty.
            SQLAux = Nothing

            'verifica se é uma inclusão
            If Inclusao Then

                'insert
                SQLAux = SQLAux & "INSERT INTO DIVULGACAO" & vbCrLf
                SQLAux = SQLAux & "       (" & vbCrLf
                ' The column list and the VALUES list below are matched by position only. Adding,
                ' removing or reordering a column here needs the same change at the same place in
                ' the VALUES block. Otherwise values land in the wrong columns or the statement
                ' fails.
                SQLAux = SQLAux & "       dtAnoProcesso" & vbCrLf
                SQLAux = SQLAux & "     , cdTipoProcesso" & vbCrLf
                SQLAux = SQLAux & "     , nrProcesso" & vbCrLf
                SQLAux = SQLAux & "     , dtAvisoDiarioOficialR" & vbCrLf
                SQLAux = SQLAux & "     , dtJornalGrandeCirculacaoR" & vbCrLf
                SQLAux = SQLAux & "     , dtJornalLocalR" & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialR" & vbCrLf
                SQLAux = SQLAux & "     , dtEditalP" & vbCrLf
                SQLAux = SQLAux & "     , dtRelacaoP" & vbCrLf
                SQLAux = SQLAux & "     , dtAvisoDiarioOficialP" & vbCrLf
                SQLAux = SQLAux & "     , dtJornalGrandeCirculacaoP" & vbCrLf
                SQLAux = SQLAux & "     , dtJornalLocalP" & vbCrLf
                SQLAux = SQLAux & "     , dtQuadroAvisoP" & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialP" & vbCrLf
                SQLAux = SQLAux & "     , nmJornalGrandeCirculacao" & vbCrLf
                SQLAux = SQLAux & "     , nmJornalLocal" & vbCrLf
                SQLAux = SQLAux & "     , nmOrgaoOficial" & vbCrLf
                SQLAux = SQLAux & "     , cdOrgaoOficial" & vbCrLf
                SQLAux = SQLAux & "     , cdJornalGrandeCirculacao" & vbCrLf
                SQLAux = SQLAux & "     , cdJornalLocal" & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioOficial" & vbCrLf
                SQLAux = SQLAux & "     , cdOrgaoOficialEstado" & vbCrLf
                SQLAux = SQLAux & "     , cdOrgaoOficialEletronico" & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialEstadoR" & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaooficialEstadoP" & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialEletronicoR" & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialEletronicoP" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaOrgaoOficial" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaJornalGrandeCirculacao" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaJornalLocal" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioOficial" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaOrgaoOficialEstado" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaOrgaoOficialEletronico" & vbCrLf
                SQLAux = SQLAux & "     , cdMuralPublico" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaMuralPublico" & vbCrLf
                SQLAux = SQLAux & "     , dtMuralPublicoR" & vbCrLf
                SQLAux = SQLAux & "     , dtMuralPublicoP" & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioJustica" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioJustica" & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioJusticaR" & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioJusticaP" & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioAssembleia" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioAssembleia" & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioAssembleiaR" & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioAssembleiaP" & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioOficialTribunal" & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioElecTribConta" & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioOficialTribunalR" & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioOficialTribunalP" & vbCrLf
                SQLAux = SQLAux & "     , NR_SEQUENCIAL_PUBLICACAO" & vbCrLf
                SQLAux = SQLAux & "     , FK_TIPO_EVENTO_TCE" & vbCrLf
                SQLAux = SQLAux & "       ) VALUES (" & vbCrLf
                ' Each value passes through ByVal6 and is formatted by fugAjustaCampoSQL with the
                ' type of its column kind, infNumber for keys and codes. The inserted literal
                ' therefore takes the form that helper builds for the type, unlike the raw
                ' concatenation in the WHERE clauses.
                SQLAux = SQLAux & "       " & fugAjustaCampoSQL(ByVal6(dtAnoProcesso), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdTipoProcesso), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(NrProcesso), enuContainerDataType.infNumber, False) & vbCrLf
                ' Dates go through infDateTime_ddmmyyyy. An unset date property is handed to the
                ' helper as it stands, so how it appears in the statement is decided by
                ' fugAjustaCampoSQL.
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtAvisoDiarioOficialR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtJornalGrandeCirculacaoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtJornalLocalR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtEditalP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtRelacaoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtAvisoDiarioOficialP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtJornalGrandeCirculacaoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtJornalLocalP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtQuadroAvisoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                ' Strings use infString, so any quoting of the name text is done by
                ' fugAjustaCampoSQL, not here.
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(nmJornalGrandeCirculacao), enuContainerDataType.infString, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(nmJornalLocal), enuContainerDataType.infString, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(nmOrgaoOficial), enuContainerDataType.infString, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdOrgaoOficial), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdJornalGrandeCirculacao), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdJornalLocal), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdDiarioOficial), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdOrgaoOficialEstado), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdOrgaoOficialEletronico), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialEstadoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtOrgaooficialEstadoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialEletronicoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialEletronicoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaOrgaoOficial), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaJornalGrandeCirculacao), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaJornalLocal), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioOficial), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaOrgaoOficialEstado), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaOrgaoOficialEletronico), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdMuralPublico), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaMuralPublico), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtMuralPublicoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtMuralPublicoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdDiarioJustica), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioJustica), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtDiarioJusticaR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtDiarioJusticaP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdDiarioAssembleia), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioAssembleia), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtDiarioAssembleiaR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtDiarioAssembleiaP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(cdDiarioOficialTribunal), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioElecTribConta), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtDiarioOficialTribunalR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(dtDiarioOficialTribunalP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                ' The sequence number is inserted from the current row like the other keys. Grava
                ' assigns it no value itself, so the caller must set it before saving a new
                ' publication.
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(NR_SEQUENCIAL_PUBLICACAO), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , " & fugAjustaCampoSQL(ByVal6(FK_TIPO_EVENTO_TCE), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "       )"

            Else

                'update
                SQLAux = SQLAux & "UPDATE DIVULGACAO" & vbCrLf
                ' The key columns are set to the same values the WHERE clause below filters on.
                ' They are rewritten unchanged, and in practice the statement alters only the
                ' non-key columns.
                SQLAux = SQLAux & "   SET dtAnoProcesso = " & fugAjustaCampoSQL(ByVal6(dtAnoProcesso), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , cdTipoProcesso = " & fugAjustaCampoSQL(ByVal6(cdTipoProcesso), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , nrProcesso = " & fugAjustaCampoSQL(ByVal6(NrProcesso), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , dtAvisoDiarioOficialR = " & fugAjustaCampoSQL(ByVal6(dtAvisoDiarioOficialR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtJornalGrandeCirculacaoR = " & fugAjustaCampoSQL(ByVal6(dtJornalGrandeCirculacaoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtJornalLocalR = " & fugAjustaCampoSQL(ByVal6(dtJornalLocalR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialR = " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtEditalP = " & fugAjustaCampoSQL(ByVal6(dtEditalP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtRelacaoP = " & fugAjustaCampoSQL(ByVal6(dtRelacaoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtAvisoDiarioOficialP = " & fugAjustaCampoSQL(ByVal6(dtAvisoDiarioOficialP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtJornalGrandeCirculacaoP = " & fugAjustaCampoSQL(ByVal6(dtJornalGrandeCirculacaoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtJornalLocalP = " & fugAjustaCampoSQL(ByVal6(dtJornalLocalP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtQuadroAvisoP = " & fugAjustaCampoSQL(ByVal6(dtQuadroAvisoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialP = " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , nmJornalGrandeCirculacao = " & fugAjustaCampoSQL(ByVal6(nmJornalGrandeCirculacao), enuContainerDataType.infString, False) & vbCrLf
                SQLAux = SQLAux & "     , nmJornalLocal = " & fugAjustaCampoSQL(ByVal6(nmJornalLocal), enuContainerDataType.infString, False) & vbCrLf
                SQLAux = SQLAux & "     , nmOrgaoOficial = " & fugAjustaCampoSQL(ByVal6(nmOrgaoOficial), enuContainerDataType.infString, False) & vbCrLf
                SQLAux = SQLAux & "     , cdOrgaoOficial = " & fugAjustaCampoSQL(ByVal6(cdOrgaoOficial), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , cdJornalGrandeCirculacao = " & fugAjustaCampoSQL(ByVal6(cdJornalGrandeCirculacao), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , cdJornalLocal = " & fugAjustaCampoSQL(ByVal6(cdJornalLocal), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioOficial = " & fugAjustaCampoSQL(ByVal6(cdDiarioOficial), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , cdOrgaoOficialEstado = " & fugAjustaCampoSQL(ByVal6(cdOrgaoOficialEstado), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , cdOrgaoOficialEletronico = " & fugAjustaCampoSQL(ByVal6(cdOrgaoOficialEletronico), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialEstadoR = " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialEstadoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaooficialEstadoP = " & fugAjustaCampoSQL(ByVal6(dtOrgaooficialEstadoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialEletronicoR = " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialEletronicoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtOrgaoOficialEletronicoP = " & fugAjustaCampoSQL(ByVal6(dtOrgaoOficialEletronicoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaOrgaoOficial = " & fugAjustaCampoSQL(ByVal6(dtVigenciaOrgaoOficial), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaJornalGrandeCirculacao = " & fugAjustaCampoSQL(ByVal6(dtVigenciaJornalGrandeCirculacao), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaJornalLocal = " & fugAjustaCampoSQL(ByVal6(dtVigenciaJornalLocal), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioOficial = " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioOficial), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaOrgaoOficialEstado = " & fugAjustaCampoSQL(ByVal6(dtVigenciaOrgaoOficialEstado), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaOrgaoOficialEletronico = " & fugAjustaCampoSQL(ByVal6(dtVigenciaOrgaoOficialEletronico), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , cdMuralPublico = " & fugAjustaCampoSQL(ByVal6(cdMuralPublico), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaMuralPublico = " & fugAjustaCampoSQL(ByVal6(dtVigenciaMuralPublico), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtMuralPublicoR = " & fugAjustaCampoSQL(ByVal6(dtMuralPublicoR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtMuralPublicoP = " & fugAjustaCampoSQL(ByVal6(dtMuralPublicoP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioJustica = " & fugAjustaCampoSQL(ByVal6(cdDiarioJustica), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioJustica = " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioJustica), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioJusticaR = " & fugAjustaCampoSQL(ByVal6(dtDiarioJusticaR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioJusticaP = " & fugAjustaCampoSQL(ByVal6(dtDiarioJusticaP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioAssembleia = " & fugAjustaCampoSQL(ByVal6(cdDiarioAssembleia), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioAssembleia = " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioAssembleia), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioAssembleiaR = " & fugAjustaCampoSQL(ByVal6(dtDiarioAssembleiaR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioAssembleiaP = " & fugAjustaCampoSQL(ByVal6(dtDiarioAssembleiaP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , cdDiarioOficialTribunal = " & fugAjustaCampoSQL(ByVal6(cdDiarioOficialTribunal), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , dtVigenciaDiarioElecTribConta = " & fugAjustaCampoSQL(ByVal6(dtVigenciaDiarioElecTribConta), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioOficialTribunalR = " & fugAjustaCampoSQL(ByVal6(dtDiarioOficialTribunalR), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , dtDiarioOficialTribunalP = " & fugAjustaCampoSQL(ByVal6(dtDiarioOficialTribunalP), enuContainerDataType.infDateTime_ddmmyyyy, False) & vbCrLf
                SQLAux = SQLAux & "     , NR_SEQUENCIAL_PUBLICACAO = " & fugAjustaCampoSQL(ByVal6(NR_SEQUENCIAL_PUBLICACAO), enuContainerDataType.infNumber, False) & vbCrLf
                SQLAux = SQLAux & "     , FK_TIPO_EVENTO_TCE = " & fugAjustaCampoSQL(ByVal6(FK_TIPO_EVENTO_TCE), enuContainerDataType.infNumber, False) & vbCrLf
                ' Filters on the same raw key values as the existence check, so the UPDATE targets
                ' the row whose presence made Inclusao False.
                SQLAux = SQLAux & " WHERE dtAnoProcesso = " & dtAnoProcesso & vbCrLf
                SQLAux = SQLAux & "   AND cdTipoProcesso = " & cdTipoProcesso & vbCrLf
                SQLAux = SQLAux & "   AND nrProcesso = " & NrProcesso & vbCrLf
                SQLAux = SQLAux & "   AND NR_SEQUENCIAL_PUBLICACAO = " & NR_SEQUENCIAL_PUBLICACAO & vbCrLf

            End If

            'executa o comando de insert ou update
            If Not supExecutaSQL(SQLAux, 0, Nothing) Then
                ' A failed INSERT or UPDATE returns False and skips the log entry.
                Exit Function
            End If

            'grava log de atualização
            If Not supLogAtualizacao(parMenu, (If(Inclusao, "Inc", "Alt")) & " DIVULGACAO - " & _
                "dtAnoProcesso = " & dtAnoProcesso & "; " & _
                "cdTipoProcesso = " & cdTipoProcesso & "; " & _
                "nrProcesso = " & NrProcesso & "; " & _
                "NR_SEQUENCIAL_PUBLICACAO = " & NR_SEQUENCIAL_PUBLICACAO) Then
                ' Logging runs only after the write succeeded. If logging fails, Grava returns
                ' False even though the table already holds the new data, so False cannot be read
                ' as "nothing written". The message has the form "Inc DIVULGACAO - dtAnoProcesso =
                ' 2020; cdTipoProcesso = 3; nrProcesso = 145; NR_SEQUENCIAL_PUBLICACAO = 2".
                Exit Function
            End If

            'prepara retorno
            Grava = True

        Catch e As Exception
            ' Same rethrow as in Inicializa, with Grava as the source.
            Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' <summary>
    ''' Deletes the DIVULGACAO row identified by the four key properties of the current row, then
    ''' logs an "Exc" entry. This method does not touch glfDados, so the loaded set still shows the
    ''' deleted row until Inicializa runs again.
    ''' </summary>
    Public Function Exclui(ByVal parMenu As Object) As Boolean
        Dim SQLAux As String = ""

        Try
            'inicializa retorno
            Exclui = False

            'delete
            SQLAux = SQLAux & "DELETE DIVULGACAO"
            ' The key values are concatenated raw. With sequence 0 the filter still applies, so it
            ' matches only a row stored with sequence 0.
            SQLAux = SQLAux & " WHERE dtAnoProcesso = " & dtAnoProcesso
            SQLAux = SQLAux & "   AND cdTipoProcesso = " & cdTipoProcesso
            SQLAux = SQLAux & "   AND nrProcesso = " & NrProcesso
            SQLAux = SQLAux & "   AND NR_SEQUENCIAL_PUBLICACAO = " & NR_SEQUENCIAL_PUBLICACAO

            'executa o comando
            If Not supExecutaSQL(SQLAux, 0, Nothing) Then
                ' If the DELETE fails, no log entry is written and False is returned.
                Exit Function
            End If

            'grava log de atualização
            If Not supLogAtualizacao(parMenu, "Exc DIVULGACAO - " & _
                "dtAnoProcesso = " & dtAnoProcesso & "; " & _
                "cdTipoProcesso = " & cdTipoProcesso & "; " & _
                "nrProcesso = " & NrProcesso & "; " & _
                "NR_SEQUENCIAL_PUBLICACAO = " & NR_SEQUENCIAL_PUBLICACAO) Then
                ' As in Grava, a logging failure returns False after the delete has already run.
                Exit Function
            End If

            'prepara retorno
            Exclui = True

        Catch e As Exception
            ' Same rethrow pattern, with Exclui as the source.
            Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' <summary>
    ''' Finds the earliest non-empty P-suffixed publication date across every loaded row. It returns
    ''' 1/1/1900 when there are no rows or every such date is empty. For the minimum over all
    ''' publications of a process, call it after Inicializa without a sequence number. Loaded with a
    ''' sequence, it covers only that publication.
    ''' </summary>
    Public Function MenorDataPublicacao() As Date
        Try
            ' 1/1/1900 means "nothing found yet". funDataEhMenor treats any running minimum on or
            ' before it as absent, so the first non-empty candidate always replaces it. For the
            ' same reason, a candidate on or before 1/1/1900 never stays the minimum once another
            ' non-empty date is compared.
            MenorDataPublicacao = #1/1/1900#
            'verifica qual é a menor data de publicação
            MoveFirst()
            ' The loop stops when MoveNext reaches EOF; each pass compares every P-suffixed date
            ' of one row.
            While Not EOF
                ' Each check compares one candidate with the running minimum and replaces the
                ' minimum when the candidate is earlier. The order of the thirteen checks does not
                ' change the result, because an equal date leaves the minimum as it is.
                If funDataEhMenor(dtAvisoDiarioOficialP, MenorDataPublicacao) Then MenorDataPublicacao = dtAvisoDiarioOficialP
                If funDataEhMenor(dtDiarioAssembleiaP, MenorDataPublicacao) Then MenorDataPublicacao = dtDiarioAssembleiaP
                If funDataEhMenor(dtDiarioJusticaP, MenorDataPublicacao) Then MenorDataPublicacao = dtDiarioJusticaP
                If funDataEhMenor(dtDiarioOficialTribunalP, MenorDataPublicacao) Then MenorDataPublicacao = dtDiarioOficialTribunalP
                If funDataEhMenor(dtEditalP, MenorDataPublicacao) Then MenorDataPublicacao = dtEditalP
                If funDataEhMenor(dtJornalGrandeCirculacaoP, MenorDataPublicacao) Then MenorDataPublicacao = dtJornalGrandeCirculacaoP
                If funDataEhMenor(dtJornalLocalP, MenorDataPublicacao) Then MenorDataPublicacao = dtJornalLocalP
                If funDataEhMenor(dtMuralPublicoP, MenorDataPublicacao) Then MenorDataPublicacao = dtMuralPublicoP
                If funDataEhMenor(dtOrgaoOficialEletronicoP, MenorDataPublicacao) Then MenorDataPublicacao = dtOrgaoOficialEletronicoP
                If funDataEhMenor(dtOrgaooficialEstadoP, MenorDataPublicacao) Then MenorDataPublicacao = dtOrgaooficialEstadoP
                If funDataEhMenor(dtOrgaoOficialP, MenorDataPublicacao) Then MenorDataPublicacao = dtOrgaoOficialP
                If funDataEhMenor(dtQuadroAvisoP, MenorDataPublicacao) Then MenorDataPublicacao = dtQuadroAvisoP
                If funDataEhMenor(dtRelacaoP, MenorDataPublicacao) Then MenorDataPublicacao = dtRelacaoP

                ' After the last row the cursor is left at EOF and not moved back. Callers that
                ' read properties afterwards must reposition with MoveFirst or Index.
                MoveNext()
            End While
        Catch e As Exception
            ' Same rethrow pattern, with MenorDataPublicacao as the source.
            Err.Raise(Err.Number, "MenorDataPublicacao", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ''' <summary>
    ''' Decides whether parData1 should replace the running minimum parData2. An empty parData1
    ''' never does. While parData2 is still the sentinel (on or before 1/1/1900) or empty, any
    ''' non-empty parData1 does. Otherwise parData1 must come before parData2 by at least one day.
    ''' </summary>
    Private Function funDataEhMenor(ByVal parData1 As Date, ByVal parData2 As Date)
        funDataEhMenor = False
        ' Empty6 marks an unset date. Unset candidates are ignored, so they can never stand in as
        ' the earliest publication.
        If parData1 <> Empty6 Then
            ' Covers both the starting sentinel set by MenorDataPublicacao and a running minimum
            ' that is itself empty.
            If parData2 <= #1/1/1900# Or parData2 = Empty6 Then
                funDataEhMenor = True
            Else
                ' With DateDiff semantics and the day interval, the count runs from parData1 to
                ' parData2, and a positive count means parData1 is earlier. Example: with the
                ' minimum on some day D and a candidate three days before D, the count is 3 and
                ' the candidate replaces the minimum. A candidate on D itself gives 0, and the
                ' minimum is kept.
                funDataEhMenor = ((DateDiff6("d", parData1, parData2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) > 0)
            End If
        End If
    End Function

End Class
