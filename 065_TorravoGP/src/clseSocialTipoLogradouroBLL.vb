''' <summary>
''' Business layer for the eSocial street-type table (tipo de logradouro). It keeps one clsContainer
''' of rows obtained from clseSocialTipoLogradouroDAL and exposes a cursor over it, plus properties
''' that read and write the columns of the current row. The constructor creates the DAL first, then
''' creates the table if needed and loads initial data, so every other member works on that
''' container. Obtem replaces the container with the rows for a sigla, while Grava,
''' DeleteTodosRegistros and Popula hand the whole container back to the DAL. Failures reported by
''' the DAL, and local validation failures, are copied into glfErro and read through TemErro and
''' ObtemErro.
''' </summary>
Friend Class clseSocialTipoLogradouroBLL

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Regras de negocio relativos ao eSocial (Classificacao de Tipo de Logradouro)
    ' ----------------------------------------------------------------------------

    Private glfTipoLogradouroDAL        As clseSocialTipoLogradouroDAL
    ''' <summary>
    ''' The current row set and its cursor. Inicializa and Obtem replace it wholesale. Every cursor
    ''' member, column property and DAL write call in this class shares it.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Filled from the DAL's message or from a local validation text. TemErro treats any non-empty
    ''' value as an error.
    ''' </summary>
    Private glfErro As String

    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Private Sub Class_Initialize_VB6()

        ' The Boolean returned by Inicializa is discarded here. After construction, a failure is
        ' visible only through TemErro and ObtemErro.
        Inicializa()

    End Sub

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Evento Inicial de execucao
    ' Parametros.: Nenhum
    ' Retorno....: Nenhum
    ' ----------------------------------------------------------------------------
    Private Function Inicializa() As Boolean
        ' Table creation must come first. If it fails, the load below is skipped and this path
        ' leaves glfDados unloaded.
        glfErro = ""
        Inicializa = False
        'Criando se nao existir
        If Not CriaTabela() Then
            glfErro = glfTipoLogradouroDAL.ObtemErro
            Inicializa = False
        Else
            ' The DAL signals load failures through its TemErro flag rather than a return value,
            ' so the flag is checked right after the call.
            glfDados = glfTipoLogradouroDAL.Obtem("")
            If glfTipoLogradouroDAL.TemErro Then
                glfErro = glfTipoLogradouroDAL.ObtemErro
                Inicializa = False
            Else
                Inicializa = True
            End If
        End If


    End Function

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Eof
    ' Retorno....: Boolean
    ' ----------------------------------------------------------------------------
    Public ReadOnly Property EOF() As Boolean
        Get
            ' This and every cursor member below forward straight to glfDados, so they need it to
            ' have been loaded by Inicializa or Obtem.
            EOF = glfDados.EOF
        End Get

    End Property

    ' ----------------------------------------------------------------------------
    '   Propriedade..: Index
    '   Objetivo.....: Obter e Definir o indexador da colecao
    '   Parametros...: Nenhum 
    '                                                       
    '   Retorno......: Numerico contendo o indice                          
    ' ----------------------------------------------------------------------------

    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            ' Setting Index moves the shared cursor, which changes the row that every column
            ' property reads and writes.
            glfDados.Index = Value
        End Set
    End Property

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Get property 
    ' Parametros.: Nenhum
    ' Retorno....: Numerico contendo o numero de entidades da colecao
    ' ----------------------------------------------------------------------------
    Public ReadOnly Property Count() As Integer
        Get
            ' Counts every row in the container, including rows appended by Insert or Monta that
            ' have not been written yet.
            Count = glfDados.Count
        End Get
    End Property

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Move o ponteiro do buffer para o inicio
    ' Parametros.: Nenhum
    ' Retorno....: Nenhum
    ' ----------------------------------------------------------------------------
    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Move o ponteiro do buffer para o fim
    ' Parametros.: Nenhum
    ' Retorno....: Nenhum
    ' ----------------------------------------------------------------------------
    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Move o ponteiro do buffer para o proximo
    ' Parametros.: Nenhum
    ' Retorno....: Nenhum
    ' ----------------------------------------------------------------------------
    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Move o ponteiro do buffer para o anterior
    ' Parametros.: Nenhum
    ' Retorno....: Nenhum
    ' ----------------------------------------------------------------------------
    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    ' ----------------------------------------------------------------------------
    ' Objetivo...: Inserir uma linha no buffer 
    ' Parametros.: Nenhum
    ' Retorno....: Nenhum
    ' ----------------------------------------------------------------------------
    Public Sub Insert()
        ' Adds a row to the in-memory container only. Nothing reaches the database until Grava or
        ' GravaTodos runs.
        glfDados.Insert()
    End Sub

    ' ----------------------------------------------------------------------------
    '    
    '   Objetivo.....: Propriedades da classe relativos ao objeto
    '   Parametros...: Nenhum 
    '   Retorno......: Dependente de campo                        
    ' ----------------------------------------------------------------------------

    Public Property PKID() As Short
        Get
            ' Column properties act on whichever row the cursor of glfDados points at. PKID is
            ' exposed as a Short while the container stores it through AsInteger.
            PKID = glfDados.Fields("PKID").AsInteger
        End Get
        Set(ByVal value As Short)
            glfDados.Fields("PKID").AsInteger = value
        End Set
    End Property


    Public Property DS_SIGLA() As String
        Get
            DS_SIGLA = glfDados.Fields("DS_SIGLA").AsString
        End Get
        Set(ByVal value As String)
            glfDados.Fields("DS_SIGLA").AsString = value
        End Set
    End Property

    Public Property DS_DESCRICAO() As String
        Get
            DS_DESCRICAO = glfDados.Fields("DS_DESCRICAO").AsString
        End Get
        Set(ByVal value As String)
            glfDados.Fields("DS_DESCRICAO").AsString = value
        End Set
    End Property

    Public ReadOnly Property TpVerba() As String
        Get
            ' Read-only here, since nothing in this class writes TpVerba. CStr is applied to the
            ' AsString result.
            TpVerba = CStr(glfDados.Fields("TpVerba").AsString)
        End Get
    End Property
    Public Function Obtem(parDsSigla As String) As Boolean

        ' ----------------------------------------------------------------------------
        ' Objetivo...: Obter os dados desejados
        ' Parametros.: Chave de pesquisa
        ' Retorno....: True ou False
        ' ----------------------------------------------------------------------------
        Obtem = False
        ' glfDados is replaced by the DAL result before any check, so even a failed or empty
        ' lookup changes what the cursor members and column properties see.
        glfDados = glfTipoLogradouroDAL.Obtem(parDsSigla)
        If glfTipoLogradouroDAL.TemErro Then
            glfErro = glfTipoLogradouroDAL.ObtemErro
            Obtem = False
        ElseIf glfDados.EOF Then
            glfErro = "Tipo de logradouro " & parDsSigla & " não cadastrada."
            Obtem = False
        Else
            Obtem = True
        End If
    End Function

    ''' <summary>
    ''' Validation checks only the DS_SIGLA of the current row, yet the whole container is passed to
    ''' the DAL's Grava. Example: if the cursor sits on a row with an empty sigla, nothing is sent
    ''' and the local message is set instead.
    ''' </summary>
    Public Function Grava() As Boolean

        ' ----------------------------------------------------------------------------
        ' Objetivo...: Gravacao de todos os dados
        ' Parametros.: Nenhum
        ' Retorno....: True ou False
        ' ----------------------------------------------------------------------------

        If DS_SIGLA = "" Then
            glfErro = "Tipo de Logradouro inválido."
            Grava = False
        Else
            'Obtendo os dados
            If Not glfTipoLogradouroDAL.Grava(glfDados) Then
                glfErro = glfTipoLogradouroDAL.ObtemErro
                Grava = False
            Else
                Grava = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Delegates to the DAL with the loaded container and copies the DAL's message on failure. The
    ''' container itself is not cleared by this method.
    ''' </summary>
    Public Function DeleteTodosRegistros() As Boolean

        ' ----------------------------------------------------------------------------
        ' Objetivo...: Exclui todos os registros da tabela
        ' Parametros.: Nenhum
        ' Retorno....: True ou False
        ' ----------------------------------------------------------------------------
        If Not glfTipoLogradouroDAL.DeleteTodosRegistros(glfDados) Then
            glfErro = glfTipoLogradouroDAL.ObtemErro
            DeleteTodosRegistros = False
        Else
            DeleteTodosRegistros = True
        End If
    End Function

    Private Function CriaTabela() As Boolean
        ' ----------------------------------------------------------------------------
        ' Objetivo...: Criar a tabela caso nao exista
        ' Parametros.: Nenhum
        ' Retorno....: True ou False
        ' ----------------------------------------------------------------------------
        CriaTabela = True
        ' Failure is judged only by the DAL's return value, and its message is copied into glfErro
        ' for the caller.
        If Not glfTipoLogradouroDAL.CriaTabela Then
            glfErro = glfTipoLogradouroDAL.ObtemErro
            CriaTabela = False
        End If
    End Function

    Public Function Popula() As Boolean

        ' ----------------------------------------------------------------------------
        ' Objetivo...: Gravacao dos dados iniciais
        ' Parametros.: Nenhum
        ' Retorno....: True ou False
        ' ----------------------------------------------------------------------------
        Popula = True
        ' Each Monta call appends one row to glfDados, which still holds whatever was loaded
        ' earlier, so old and new rows all go to GravaTodos together. Monta sets only sigla and
        ' description, never PKID.
        Monta("A", "Área")
        Monta("AC", "Acesso")
        Monta("ACA", "Acampamento")
        Monta("ACL", "Acesso Local")
        Monta("AD", "Adro")
        Monta("AE", "Área Especial")
        Monta("AER", "Aeroporto")
        Monta("AL", "Alameda")
        Monta("AMD", "Avenida Marginal Dir")
        Monta("AME", "Avenida Marginal Esq")
        Monta("AN", "Anel Viário")
        Monta("ANT", "Antiga Estrada")
        Monta("ART", "Artéria")
        Monta("AT", "Alto")
        Monta("ATL", "Atalho")
        ' Siglas are stored exactly as written, including ones with embedded spaces such as "A V"
        ' and "R I" and the hyphenated "V-E".
        Monta("A V", "Área Verde")
        Monta("AV", "Avenida")
        Monta("AVC", "Avenida Contorno")
        Monta("AVM", "Avenida Marginal")
        Monta("AVV", "Avenida Velha")
        Monta("BAL", "Balneário")
        Monta("BC", "Beco")
        Monta("BCO", "Buraco")
        Monta("BEL", "Belvedere")
        Monta("BL", "Bloco")
        Monta("BLO", "Balão")
        Monta("BLS", "Blocos")
        Monta("BLV", "Bulevar")
        Monta("BSQ", "Bosque")
        Monta("BVD", "Boulevard")
        Monta("BX", "Baixa")
        Monta("C", "Cais")
        Monta("CAL", "Calçada")
        Monta("CAM", "Caminho")
        Monta("CAN", "Canal")
        Monta("CH", "Chácara")
        Monta("CHA", "Chapadão")
        Monta("CIC", "Ciclovia")
        Monta("CIR", "Circular")
        Monta("CJ", "Conjunto")
        Monta("CJM", "Conjunto Mutirão")
        Monta("CMP", "Complexo Viário")
        Monta("COL", "Colônia")
        Monta("COM", "Comunidade")
        Monta("COND", "Condomínio")
        Monta("COR", "Corredor")
        Monta("CPO", "Campo")
        Monta("CRG", "Córrego")
        Monta("CTN", "Contorno")
        Monta("DSC", "Descida")
        Monta("DSV", "Desvio")
        Monta("DT", "Distrito")
        Monta("EB", "Entre Bloco")
        Monta("EIM", "Estrada Intermunicip")
        Monta("ENS", "Enseada")
        Monta("ENT", "Entrada Particular")
        Monta("EQ", "Entre Quadra")
        Monta("ESC", "Escada")
        Monta("ESD", "Escadaria")
        Monta("ESE", "Estrada Estadual")
        Monta("ESI", "Estrada Vicinal")
        Monta("ESL", "Estrada de Ligação")
        Monta("ESM", "Estrada Municipal")
        Monta("ESP", "Esplanada")
        Monta("ESS", "Estrada de Servidão")
        Monta("EST", "Estrada")
        Monta("ESV", "Estrada Velha")
        Monta("ETA", "Estrada Antiga")
        Monta("ETC", "Estação")
        Monta("ETD", "Estádio")
        Monta("ETN", "Estância")
        Monta("ETP", "Estrada Particular")
        Monta("ETT", "Estacionamento")
        Monta("EVA", "Evangélica")
        Monta("EVD", "Elevada")
        Monta("EX", "Eixo Industrial")
        Monta("FAV", "Favela")
        Monta("FAZ", "Fazenda")
        Monta("FER", "Ferrovia")
        Monta("FNT", "Fonte")
        Monta("FRA", "Feira")
        Monta("FTE", "Forte")
        Monta("GAL", "Galeria")
        Monta("GJA", "Granja")
        Monta("HAB", "Núcleo Habitacional")
        Monta("IA", "Ilha")
        Monta("IND", "Indeterminado")
        Monta("IOA", "Ilhota")
        Monta("JD", "Jardim")
        Monta("JDE", "Jardinete")
        Monta("LD", "Ladeira")
        Monta("LGA", "Lagoa")
        Monta("LGO", "Lago")
        Monta("LOT", "Loteamento")
        Monta("LRG", "Largo")
        Monta("LT", "Lote")
        Monta("MER", "Mercado")
        Monta("MNA", "Marina")
        Monta("MOD", "Modulo")
        Monta("MRG", "Projeção")
        Monta("MRO", "Morro")
        Monta("MTE", "Monte")
        Monta("NUC", "Núcleo")
        Monta("NUR", "Núcleo Rural")
        Monta("OUT", "Outeiro")
        Monta("PAR", "Paralela")
        Monta("PAS", "Passeio")
        Monta("PAT", "Pátio")
        Monta("PC", "Praça")
        Monta("PCE", "Praça de Esportes")
        Monta("PDA", "Parada")
        Monta("PDO", "Paradouro")
        Monta("PNT", "Ponta")
        Monta("PR", "Praia")
        Monta("PRL", "Prolongamento")
        Monta("PRM", "Parque Municipal")
        Monta("PRQ", "Parque")
        Monta("PRR", "Parque Residencial")
        Monta("PSA", "Passarela")
        Monta("PSG", "Passagem")
        Monta("PSP", "Passagem de Pedestre")
        Monta("PSS", "Passagem Subterrânea")
        Monta("PTE", "Ponte")
        Monta("PTO", "Porto")
        Monta("Q", "Quadra")
        Monta("QTA", "Quinta")
        Monta("QTS", "Quintas")
        Monta("R", "Rua")
        Monta("R I", "Rua Integração")
        Monta("R L", "Rua de Ligação")
        Monta("R P", "Rua Particular")
        Monta("R V", "Rua Velha")
        Monta("RAM", "Ramal")
        Monta("RCR", "Recreio")
        Monta("REC", "Recanto")
        Monta("RER", "Retiro")
        Monta("RES", "Residencial")
        Monta("RET", "Reta")
        Monta("RLA", "Ruela")
        Monta("RMP", "Rampa")
        Monta("ROA", "Rodo Anel")
        Monta("ROD", "Rodovia")
        Monta("ROT", "Rotula")
        Monta("RPE", "Rua de Pedestre")
        Monta("RPR", "Margem")
        Monta("RTN", "Retorno")
        Monta("RTT", "Rotatória")
        Monta("SEG", "Segunda Avenida")
        Monta("SIT", "Sitio")
        Monta("SRV", "Servidão")
        Monta("ST", "Setor")
        Monta("SUB", "Subida")
        Monta("TCH", "Trincheira")
        Monta("TER", "Terminal")
        Monta("TR", "Trecho")
        Monta("TRV", "Trevo")
        Monta("TUN", "Túnel")
        Monta("TV", "Travessa")
        Monta("TVP", "Travessa Particular")
        Monta("TVV", "Travessa Velha")
        Monta("UNI", "Unidade")
        Monta("V", "Via")
        Monta("V C", "Via Coletora")
        Monta("V L", "Via Local")
        Monta("VAC", "Via de Acesso")
        Monta("VAl", "Vala")
        Monta("VCO", "Via Costeira")
        Monta("VD", "Viaduto")
        Monta("V-E", "Via Expressa")
        Monta("VER", "Vereda")
        Monta("VEV", "Via Elevado")
        Monta("VL", "Vila")
        Monta("VLA", "Viela")
        Monta("VLE", "Vale")
        Monta("VLT", "Via Litorânea")
        Monta("VPE", "Via de Pedestre")
        Monta("VRT", "Variante")
        Monta("ZIG", "Zigue - Zague")

        
        ' Popula stays True unless this single batch write fails, since the Monta calls report
        ' nothing.
        If Not glfTipoLogradouroDAL.GravaTodos(glfDados) Then
            glfErro = glfTipoLogradouroDAL.ObtemErro
            Popula = False
        End If
    End Function
    Private Sub Monta(parDS_SIGLA As String, parDS_DESCRICAO As String)
        ' The two property writes below reach the new row only because they act on the current
        ' row, so this relies on Insert leaving the cursor on the row it adds.
        glfDados.Insert()
        DS_SIGLA = parDS_SIGLA
        DS_DESCRICAO = parDS_DESCRICAO
    End Sub

    Public Sub New()
        MyBase.New()

        ' The DAL must exist before Class_Initialize_VB6 runs, because Inicializa calls it to
        ' create the table and load the initial rows.
        glfTipoLogradouroDAL = New clseSocialTipoLogradouroDAL
        glfErro = ""
        Class_Initialize_VB6()

    End Sub

End Class
