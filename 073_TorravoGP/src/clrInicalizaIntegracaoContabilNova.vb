' Compares a fixed set of IC-prefixed tables in the company database against a column and
' primary-key layout declared in this controller, and shows the result per table in a read-only
' grid. Form_Load first fills glfEstrutura and glfIndice from the definition strings in the
' Estrutura_* methods, then builds the grid and calls GradeCarrega, which adds one row per table
' with its row count and two divergence flags. Those flags come from comparing the expected arrays
' with SQL Server catalog data read through supConsultaSQL, so Estrutura must run before any grid
' load. The Grava button runs InicializaEstrutura inside a transaction once the user confirms, and
' the Limpa button reloads the grid.
Imports SULibrary
Imports SUControls
Imports VBLibrary

''' <summary>
''' The two expected-layout arrays live for the controller's lifetime and are rebuilt only by
''' Estrutura; every grid load reads them but never changes them.
''' </summary>
Public Class clrInicalizaIntegracaoContabilNova
    Inherits SUControlador

    ''' <summary>
    ''' Wraps trgGrade and is Nothing until GradeInicializa creates it, so GradeCarrega and
    ''' trgGrade_ClickOnPoint depend on that call having run first.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' One column as table, column, type name and size; the same shape holds the expected entries
    ''' parsed from definition strings and the actual rows read from the catalog, so the two can be
    ''' compared field by field.
    ''' </summary>
    Friend Structure typeEstrutura
        Dim Tabela As String
        Dim Coluna As String
        Dim Tipo As String
        ''' <summary>
        ''' Compared as text with syscolumns.length, which is a byte length, so fixed types carry
        ''' their storage size (smallint 2, int 4, float and datetime 8, text 16) and varchar
        ''' carries its declared width.
        ''' </summary>
        Dim Tamanho As Short
    End Structure

    ''' <summary>
    ''' One column of a primary key; Indice keeps the key name, but GradeCarregaTabelaVerificaIndice
    ''' matches entries only on Tabela and Campo.
    ''' </summary>
    Friend Structure typeIndice
        Dim Tabela As String
        Dim Indice As String
        Dim Campo As String
    End Structure

    ''' <summary>
    ''' Element 0 is left empty by the ReDim in Estrutura and real entries start at index 1, which
    ''' is why every loop over this array begins at 1.
    ''' </summary>
    Dim glfEstrutura() As typeEstrutura
    ''' <summary>
    ''' Same layout as glfEstrutura: slot 0 is empty and expected key columns start at index 1.
    ''' </summary>
    Dim glfIndice() As typeIndice

    ''' <summary>
    ''' Rebuilds both expected arrays from scratch; ReDim without Preserve resets each to one empty
    ''' element, so calling this again replaces earlier entries instead of appending duplicates.
    ''' </summary>
    Private Sub Estrutura()
        ReDim glfEstrutura(0)
        ReDim glfIndice(0)

        ' Each helper appends its own table's entries; the call order only sets the order inside
        ' the arrays, which the comparisons do not depend on because they search every entry.
        Estrutura_ICCAMPOBASEDADOS()
        Estrutura_ICCATEGORIAECONOMICA()
        Estrutura_ICCFGCATEGORIAECONOMICA()
        Estrutura_ICESTRUTURALANCAMENTO()
        Estrutura_ICESTRUTURALANCAMENTOCODIGO()
        Estrutura_ICESTRUTURALANCAMENTOREGISTRO()
        Estrutura_ICEVENTO()
        Estrutura_ICEVENTORATEIOGPS()
        Estrutura_ICEVENTOVERBA()
        Estrutura_ICFORMATACAO()
        Estrutura_ICFORMATACAOARQUIVO()
        Estrutura_ICLOCALCONTABIL()
        Estrutura_ICLOTACAO()
        Estrutura_ICLOTACAOORGANOGRAMA()
        Estrutura_ICLOTACAOWORK()
        Estrutura_ICMOVIMENTO()
        Estrutura_ICNIVEISCB7()
        Estrutura_ICTIPO()
    End Sub

    ''' <summary>
    ''' Each EstruturaCampo string reads "Table Column Type Size" and each EstruturaIndice string
    ''' reads "Table Key Column", separated by single spaces. An exception here stops only this
    ''' table's remaining entries, is reported through supTrataErro, and Estrutura carries on with
    ''' the next table.
    ''' </summary>
    Private Sub Estrutura_ICCAMPOBASEDADOS()
        Try
            EstruturaCampo("ICCAMPOBASEDADOS cdCampo smallint 2")
            EstruturaCampo("ICCAMPOBASEDADOS cdChaveEstrangeira smallint 2")
            EstruturaCampo("ICCAMPOBASEDADOS cdVariavelTipo smallint 2")
            ' text columns are declared with size 16 because that is the length syscolumns reports
            ' for them, not the amount of text they can hold.
            EstruturaCampo("ICCAMPOBASEDADOS dsArgumento text 16")
            EstruturaCampo("ICCAMPOBASEDADOS dsCampo varchar 50")
            EstruturaCampo("ICCAMPOBASEDADOS dsCamposSql text 16")
            EstruturaCampo("ICCAMPOBASEDADOS idRepeticao varchar 1")
            EstruturaCampo("ICCAMPOBASEDADOS nmBanco varchar 30")
            EstruturaCampo("ICCAMPOBASEDADOS nmCampo varchar 30")
            EstruturaCampo("ICCAMPOBASEDADOS nmTabela varchar 30")
            EstruturaCampo("ICCAMPOBASEDADOS nrDecimais smallint 2")
            EstruturaCampo("ICCAMPOBASEDADOS nrTamanho smallint 2")
            EstruturaCampo("ICCAMPOBASEDADOS nrVariavelCampo smallint 2")
            EstruturaCampo("ICCAMPOBASEDADOS tpCampo varchar 1")

            ' A single key entry means the database primary key must consist of cdCampo alone; any
            ' other key column is reported as divergent.
            EstruturaIndice("ICCAMPOBASEDADOS Idx145_PrimaryKey cdCampo")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The table is written in mixed case here while GradeCarrega passes upper case; every
    ''' comparison applies UCase to both sides, so the entries still match.
    ''' </summary>
    Private Sub Estrutura_ICCATEGORIAECONOMICA()
        Try
            EstruturaCampo("ICCategoriaEconomica cdCategoriaEconomica varchar 100")
            EstruturaCampo("ICCategoriaEconomica cdTipoIntegracao smallint 2")
            EstruturaCampo("ICCategoriaEconomica dsCategoriaEconomica varchar 100")
            EstruturaCampo("ICCategoriaEconomica nrAnoExercicio smallint 2")
            EstruturaCampo("ICCategoriaEconomica nrMesExercicio smallint 2")

            ' The order of these key entries is never checked, only whether each column belongs to
            ' the primary key.
            EstruturaIndice("ICCATEGORIAECONOMICA PK_ICCategoriaEconomica cdTipoIntegracao")
            EstruturaIndice("ICCATEGORIAECONOMICA PK_ICCategoriaEconomica nrAnoExercicio")
            EstruturaIndice("ICCATEGORIAECONOMICA PK_ICCategoriaEconomica cdCategoriaEconomica")
            ' Trailing spaces only produce empty tokens after the third, which EstruturaIndice
            ' ignores, so the column is still read as nrMesExercicio.
            EstruturaIndice("ICCATEGORIAECONOMICA PK_ICCategoriaEconomica nrMesExercicio   ")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' No key entries are declared, so GradeCarregaTabelaVerificaIndice reports this table as not
    ''' divergent without querying the catalog.
    ''' </summary>
    Private Sub Estrutura_ICCFGCATEGORIAECONOMICA()
        Try
            EstruturaCampo("ICCfgCategoriaEconomica cdCategoriaEconomica varchar 100")
            EstruturaCampo("ICCfgCategoriaEconomica dsCategoriaEconomica varchar 100")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' float columns use size 8 because that is the byte length syscolumns reports for a default
    ''' float.
    ''' </summary>
    Private Sub Estrutura_ICESTRUTURALANCAMENTO()
        Try
            EstruturaCampo("ICESTRUTURALANCAMENTO cdNivelEstruturaLancamento smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTO cdTipoIntegracao smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTO dsLegendalTela varchar 100")
            EstruturaCampo("ICESTRUTURALANCAMENTO dsLegendaRelatorio varchar 100")
            EstruturaCampo("ICESTRUTURALANCAMENTO dsNivelEstruturaLancamento varchar 100")
            EstruturaCampo("ICESTRUTURALANCAMENTO inGeralEvento smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTO nrAnoExercicio smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTO nrMesExercicio smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTO tpCampo varchar 1")
            EstruturaCampo("ICESTRUTURALANCAMENTO vlDecimaisCampo smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTO vlMaximo float 8")
            EstruturaCampo("ICESTRUTURALANCAMENTO vlMinimo float 8")
            EstruturaCampo("ICESTRUTURALANCAMENTO vlTamanhoCampo smallint 2")

            ' Four key columns: the database key must contain exactly these, in any order.
            EstruturaIndice("ICESTRUTURALANCAMENTO PK_ICESTRUTURALANCAMENTO cdTipoIntegracao")
            EstruturaIndice("ICESTRUTURALANCAMENTO PK_ICESTRUTURALANCAMENTO cdNivelEstruturaLancamento")
            EstruturaIndice("ICESTRUTURALANCAMENTO PK_ICESTRUTURALANCAMENTO nrAnoExercicio")
            EstruturaIndice("ICESTRUTURALANCAMENTO PK_ICESTRUTURALANCAMENTO nrMesExercicio")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern with five key columns; cdCodigoNivel is a varchar key column and is matched by
    ''' name only.
    ''' </summary>
    Private Sub Estrutura_ICESTRUTURALANCAMENTOCODIGO()
        Try
            EstruturaCampo("ICESTRUTURALANCAMENTOCODIGO cdCodigoNivel varchar 100")
            EstruturaCampo("ICESTRUTURALANCAMENTOCODIGO cdNivelEstruturaLancamento smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTOCODIGO cdTipoIntegracao smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTOCODIGO dsCodigoNivel varchar 100")
            EstruturaCampo("ICESTRUTURALANCAMENTOCODIGO nrAnoExercicio smallint 2")
            EstruturaCampo("ICESTRUTURALANCAMENTOCODIGO nrMesExercicio smallint 2")

            EstruturaIndice("ICESTRUTURALANCAMENTOCODIGO PK_ICESTRUTURALANCAMENTOCODIGO cdTipoIntegracao")
            EstruturaIndice("ICESTRUTURALANCAMENTOCODIGO PK_ICESTRUTURALANCAMENTOCODIGO cdNivelEstruturaLancamento")
            EstruturaIndice("ICESTRUTURALANCAMENTOCODIGO PK_ICESTRUTURALANCAMENTOCODIGO cdCodigoNivel")
            EstruturaIndice("ICESTRUTURALANCAMENTOCODIGO PK_ICESTRUTURALANCAMENTOCODIGO nrAnoExercicio")
            EstruturaIndice("ICESTRUTURALANCAMENTOCODIGO PK_ICESTRUTURALANCAMENTOCODIGO nrMesExercicio")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entries use mixed-case table names and the key entries upper case; both forms match the same
    ''' catalog rows through UCase.
    ''' </summary>
    Private Sub Estrutura_ICESTRUTURALANCAMENTOREGISTRO()
        Try
            EstruturaCampo("ICEstruturaLancamentoRegistro cdNivelEstruturaLancamento smallint 2")
            EstruturaCampo("ICEstruturaLancamentoRegistro cdTipoIntegracao smallint 2")
            EstruturaCampo("ICEstruturaLancamentoRegistro cdTpRegistro smallint 2")
            EstruturaCampo("ICEstruturaLancamentoRegistro dsConteudo varchar 5")
            EstruturaCampo("ICEstruturaLancamentoRegistro dsSituacao varchar 10")
            EstruturaCampo("ICEstruturaLancamentoRegistro nrAnoExercicio smallint 2")
            EstruturaCampo("ICEstruturaLancamentoRegistro nrMesExercicio smallint 2")

            EstruturaIndice("ICESTRUTURALANCAMENTOREGISTRO PK_ICEstruturaLancamentoRegistro cdTipoIntegracao")
            EstruturaIndice("ICESTRUTURALANCAMENTOREGISTRO PK_ICEstruturaLancamentoRegistro cdNivelEstruturaLancamento")
            EstruturaIndice("ICESTRUTURALANCAMENTOREGISTRO PK_ICEstruturaLancamentoRegistro cdTpRegistro")
            EstruturaIndice("ICESTRUTURALANCAMENTOREGISTRO PK_ICEstruturaLancamentoRegistro nrAnoExercicio")
            EstruturaIndice("ICESTRUTURALANCAMENTOREGISTRO PK_ICEstruturaLancamentoRegistro nrMesExercicio")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The key mixes period columns with cdEvento and cdReferencia; extra non-key columns such as
    ''' dsEvento affect only the structure check.
    ''' </summary>
    Private Sub Estrutura_ICEVENTO()
        Try
            EstruturaCampo("ICEVENTO cdCategoriaEconomica varchar 100")
            EstruturaCampo("ICEVENTO cdEvento smallint 2")
            EstruturaCampo("ICEVENTO cdEventoRetencao smallint 2")
            EstruturaCampo("ICEVENTO cdReferencia smallint 2")
            EstruturaCampo("ICEVENTO cdTipoDespesa varchar 2")
            EstruturaCampo("ICEVENTO dsEvento varchar 50")
            EstruturaCampo("ICEVENTO inDeduzirRetificacaoD smallint 2")
            EstruturaCampo("ICEVENTO inEventoTotalizacao smallint 2")
            EstruturaCampo("ICEVENTO inNaturezaConta smallint 2")
            EstruturaCampo("ICEVENTO nrAnoExercicio smallint 2")
            EstruturaCampo("ICEVENTO nrMesExercicio smallint 2")

            EstruturaIndice("ICEVENTO PK_ICEvento cdEvento")
            EstruturaIndice("ICEVENTO PK_ICEvento nrAnoExercicio")
            EstruturaIndice("ICEVENTO PK_ICEvento nrMesExercicio")
            EstruturaIndice("ICEVENTO PK_ICEvento cdReferencia")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The key name is recorded with each entry but is not compared, so a key with another name and
    ''' the same columns counts as matching.
    ''' </summary>
    Private Sub Estrutura_ICEVENTORATEIOGPS()
        Try
            EstruturaCampo("ICEVENTORATEIOGPS cdEvento smallint 2")
            EstruturaCampo("ICEVENTORATEIOGPS cdTipoIntegracao smallint 2")
            EstruturaCampo("ICEVENTORATEIOGPS inOperacao varchar 1")
            EstruturaCampo("ICEVENTORATEIOGPS inPatronal varchar 1")
            ' The trailing space adds a fifth, empty token; EstruturaCampo uses only the first
            ' four, so the size is still read as 1.
            EstruturaCampo("ICEVENTORATEIOGPS inSegurado varchar 1 ")

            EstruturaIndice("ICEVENTORATEIOGPS Idx153_PrimaryKey cdTipoIntegracao")
            EstruturaIndice("ICEVENTORATEIOGPS Idx153_PrimaryKey cdEvento")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only cdEvento is declared as key, so a database key of (cdEvento, cdVerba) is flagged by the
    ''' second pass of GradeCarregaTabelaVerificaIndice when it reaches cdVerba.
    ''' </summary>
    Private Sub Estrutura_ICEVENTOVERBA()
        Try
            EstruturaCampo("ICEVENTOVERBA cdEvento smallint 2")
            EstruturaCampo("ICEVENTOVERBA cdVerba smallint 2")

            EstruturaIndice("ICEVENTOVERBA Idx154_PrimaryKey cdEvento")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' nrTamanhoRegistro is declared as float, so an integer column of that name in the database
    ''' counts as a type difference.
    ''' </summary>
    Private Sub Estrutura_ICFORMATACAO()
        Try
            EstruturaCampo("ICFORMATACAO cdFormatacao smallint 2")
            EstruturaCampo("ICFORMATACAO cdTipoIntegracao smallint 2")
            EstruturaCampo("ICFORMATACAO dsArquivo varchar 50")
            EstruturaCampo("ICFORMATACAO dsFormatacao varchar 30")
            EstruturaCampo("ICFORMATACAO nrRegistrosDetalhe smallint 2")
            EstruturaCampo("ICFORMATACAO nrRegistrosHeader smallint 2")
            EstruturaCampo("ICFORMATACAO nrRegistrosTrailer smallint 2")
            EstruturaCampo("ICFORMATACAO nrTamanhoRegistro float 8")

            EstruturaIndice("ICFORMATACAO Idx155_PrimaryKey cdFormatacao")
            EstruturaIndice("ICFORMATACAO Idx155_PrimaryKey cdTipoIntegracao")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Five key columns; all five must be in the database key, and the key may not contain any
    ''' other column.
    ''' </summary>
    Private Sub Estrutura_ICFORMATACAOARQUIVO()
        Try
            EstruturaCampo("ICFORMATACAOARQUIVO cdCampo smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO cdFormatacao smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO cdTipoIntegracao smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO cdTipoRegistro smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO dsCampo varchar 50")
            EstruturaCampo("ICFORMATACAOARQUIVO dsMascaraCampo varchar 30")
            EstruturaCampo("ICFORMATACAOARQUIVO nrCampoAcumulador smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrColuna smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrDecimaisCampo smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrLinha smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrRepeticoes smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrSequencia smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrSequenciaTipoRegistro smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO nrTamanhoCampo smallint 2")
            EstruturaCampo("ICFORMATACAOARQUIVO tpCampo varchar 1")
            EstruturaCampo("ICFORMATACAOARQUIVO vlConteudo float 8")

            EstruturaIndice("ICFORMATACAOARQUIVO Idx156_PrimaryKey cdFormatacao")
            EstruturaIndice("ICFORMATACAOARQUIVO Idx156_PrimaryKey cdTipoIntegracao")
            EstruturaIndice("ICFORMATACAOARQUIVO Idx156_PrimaryKey cdTipoRegistro")
            EstruturaIndice("ICFORMATACAOARQUIVO Idx156_PrimaryKey nrSequenciaTipoRegistro")
            EstruturaIndice("ICFORMATACAOARQUIVO Idx156_PrimaryKey nrSequencia")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The same column name can appear under different tables; matching always requires the same
    ''' table too, so these entries never collide with cdLocalContabil entries elsewhere.
    ''' </summary>
    Private Sub Estrutura_ICLOCALCONTABIL()
        Try
            EstruturaCampo("ICLocalContabil cdLocal smallint 2")
            EstruturaCampo("ICLocalContabil cdLocalContabil smallint 2")
            EstruturaCampo("ICLocalContabil cdReferencia smallint 2")
            EstruturaCampo("ICLocalContabil nrAnoExercicio smallint 2")
            EstruturaCampo("ICLocalContabil nrMesExercicio smallint 2")

            EstruturaIndice("ICLocalContabil PK_ICLocalContabil nrAnoExercicio")
            EstruturaIndice("ICLocalContabil PK_ICLocalContabil nrMesExercicio")
            EstruturaIndice("ICLocalContabil PK_ICLocalContabil cdLocal")
            EstruturaIndice("ICLocalContabil PK_ICLocalContabil cdLocalContabil")
            EstruturaIndice("ICLocalContabil PK_ICLocalContabil cdReferencia")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Eight key columns, the largest key after ICMovimento.
    ''' </summary>
    Private Sub Estrutura_ICLOTACAO()
        Try
            EstruturaCampo("ICLOTACAO cdCodigoContabil varchar 50")
            EstruturaCampo("ICLOTACAO cdCodigoInformado varchar 50")
            EstruturaCampo("ICLOTACAO cdLocalContabil smallint 2")
            EstruturaCampo("ICLOTACAO cdNivelEstruturaLancamento smallint 2")
            EstruturaCampo("ICLOTACAO cdReferencia smallint 2")
            EstruturaCampo("ICLOTACAO cdTipoIntegracao smallint 2")
            EstruturaCampo("ICLOTACAO cdTpRegistro smallint 2")
            ' Written as cdverba; because the comparisons use UCase, it still matches a catalog
            ' column named cdVerba.
            EstruturaCampo("ICLOTACAO cdverba smallint 2")
            EstruturaCampo("ICLOTACAO dtValidade datetime 8")
            EstruturaCampo("ICLOTACAO nrAnoExercicio smallint 2")
            EstruturaCampo("ICLOTACAO nrMesExercicio smallint 2")

            EstruturaIndice("ICLOTACAO PK_ICLotacao cdTipoIntegracao")
            EstruturaIndice("ICLOTACAO PK_ICLotacao nrAnoExercicio")
            EstruturaIndice("ICLOTACAO PK_ICLotacao nrMesExercicio")
            EstruturaIndice("ICLOTACAO PK_ICLotacao cdReferencia")
            EstruturaIndice("ICLOTACAO PK_ICLotacao cdverba")
            EstruturaIndice("ICLOTACAO PK_ICLotacao cdLocalContabil")
            EstruturaIndice("ICLOTACAO PK_ICLotacao cdNivelEstruturaLancamento")
            EstruturaIndice("ICLOTACAO PK_ICLotacao cdTpRegistro")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' cdUnidadeGestora and similar codes are declared as float 8, so an int column in the database
    ''' makes the structure check report this table.
    ''' </summary>
    Private Sub Estrutura_ICLOTACAOORGANOGRAMA()
        Try
            EstruturaCampo("ICLotacaoOrganograma cdAplicacao float 8")
            EstruturaCampo("ICLotacaoOrganograma cdDespesa float 8")
            EstruturaCampo("ICLotacaoOrganograma cdFonteRecurso float 8")
            EstruturaCampo("ICLotacaoOrganograma cdLocalContabil smallint 2")
            EstruturaCampo("ICLotacaoOrganograma cdLotacao varchar 100")
            EstruturaCampo("ICLotacaoOrganograma cdOrganograma smallint 2")
            EstruturaCampo("ICLotacaoOrganograma cdUnidadeGestora float 8")
            EstruturaCampo("ICLotacaoOrganograma nmLotacao varchar 100")
            EstruturaCampo("ICLotacaoOrganograma nrAnoExercicio smallint 2")
            EstruturaCampo("ICLotacaoOrganograma nrMesExercicio smallint 2")
            EstruturaCampo("ICLotacaoOrganograma nrNivel smallint 2")

            EstruturaIndice("ICLotacaoOrganograma PK_ICLotacaoOrganograma nrAnoExercicio")
            EstruturaIndice("ICLotacaoOrganograma PK_ICLotacaoOrganograma nrMesExercicio")
            EstruturaIndice("ICLotacaoOrganograma PK_ICLotacaoOrganograma cdOrganograma")
            EstruturaIndice("ICLotacaoOrganograma PK_ICLotacaoOrganograma cdLotacao")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Columns only, with no key entries, so the key check always reports this table as not
    ''' divergent.
    ''' </summary>
    Private Sub Estrutura_ICLOTACAOWORK()
        Try
            EstruturaCampo("ICLotacaoWork cdCodigoContabil varchar 50")
            EstruturaCampo("ICLotacaoWork cdLotacao varchar 50")
            EstruturaCampo("ICLotacaoWork cdNivelEstruturaLancamento smallint 2")
            EstruturaCampo("ICLotacaoWork cdTipoIntegracao smallint 2")
            EstruturaCampo("ICLotacaoWork cdTpRegistro smallint 2")
            EstruturaCampo("ICLotacaoWork nrAnoExercicio smallint 2")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Many columns use int 4 here while the same names are smallint elsewhere; each table's
    ''' entries are compared only with that table's catalog rows.
    ''' </summary>
    Private Sub Estrutura_ICMOVIMENTO()
        Try
            EstruturaCampo("ICMovimento cdAplicacao int 4")
            EstruturaCampo("ICMovimento cdBancoCaixa int 4")
            EstruturaCampo("ICMovimento cdCategoriaEconomica varchar 100")
            EstruturaCampo("ICMovimento cdCategoriaRetencao varchar 100")
            EstruturaCampo("ICMovimento cdCentroCusto int 4")
            EstruturaCampo("ICMovimento cdContaContabil int 4")
            EstruturaCampo("ICMovimento cdContaExercicioAPagar int 4")
            EstruturaCampo("ICMovimento cdContraFonteRecurso int 4")
            EstruturaCampo("ICMovimento cdConvenio varchar 30")
            EstruturaCampo("ICMovimento cdDespesa int 4")
            EstruturaCampo("ICMovimento cdFonteRecurso int 4")
            EstruturaCampo("ICMovimento cdFornecedor int 4")
            EstruturaCampo("ICMovimento cdFornecedorRetencao int 4")
            EstruturaCampo("ICMovimento cdLocalContabil smallint 2")
            EstruturaCampo("ICMovimento cdLocalContabilVerba smallint 2")
            EstruturaCampo("ICMovimento cdMatricula int 4")
            EstruturaCampo("ICMovimento cdObjetoDespesa int 4")
            EstruturaCampo("ICMovimento cdReferencia smallint 2")
            EstruturaCampo("ICMovimento cdTCE int 4")
            EstruturaCampo("ICMovimento cdTipoDespesa varchar 2")
            EstruturaCampo("ICMovimento cdTipoDespesaRetencao smallint 2")
            EstruturaCampo("ICMovimento cdTipoIntegracao smallint 2")
            EstruturaCampo("ICMovimento cdUnidadeFinanceira int 4")
            EstruturaCampo("ICMovimento cdUnidadeGestora int 4")
            EstruturaCampo("ICMovimento cdVerba smallint 2")
            EstruturaCampo("ICMovimento cdVerbaRetencao smallint 2")
            EstruturaCampo("ICMovimento dtLancamento datetime 8")
            EstruturaCampo("ICMovimento idEducacao int 4")
            EstruturaCampo("ICMovimento idLancamento varchar 1")
            EstruturaCampo("ICMovimento inRetificacao varchar 1")
            EstruturaCampo("ICMovimento nrAnoExercicio smallint 2")
            EstruturaCampo("ICMovimento nrContrato varchar 16")
            EstruturaCampo("ICMovimento nrMesExercicio smallint 2")
            EstruturaCampo("ICMovimento sqContrato smallint 2")
            EstruturaCampo("ICMovimento sqHabilitacao smallint 2")
            EstruturaCampo("ICMovimento tpCalculo smallint 2")
            EstruturaCampo("ICMovimento tpNatureza varchar 1")
            EstruturaCampo("ICMovimento vlLotacao float 8")

            ' Fifteen key columns; any one missing from the database key, or any extra key column,
            ' makes the table divergent.
            EstruturaIndice("ICMovimento PK_ICMovimento nrAnoExercicio")
            EstruturaIndice("ICMovimento PK_ICMovimento nrMesExercicio")
            EstruturaIndice("ICMovimento PK_ICMovimento cdMatricula")
            EstruturaIndice("ICMovimento PK_ICMovimento sqContrato")
            EstruturaIndice("ICMovimento PK_ICMovimento cdTipoIntegracao")
            EstruturaIndice("ICMovimento PK_ICMovimento cdVerba")
            EstruturaIndice("ICMovimento PK_ICMovimento cdVerbaRetencao")
            EstruturaIndice("ICMovimento PK_ICMovimento cdTipoDespesa")
            EstruturaIndice("ICMovimento PK_ICMovimento dtLancamento")
            EstruturaIndice("ICMovimento PK_ICMovimento idLancamento")
            EstruturaIndice("ICMovimento PK_ICMovimento tpNatureza")
            EstruturaIndice("ICMovimento PK_ICMovimento inRetificacao")
            EstruturaIndice("ICMovimento PK_ICMovimento tpCalculo")
            EstruturaIndice("ICMovimento PK_ICMovimento sqHabilitacao")
            EstruturaIndice("ICMovimento PK_ICMovimento cdCategoriaRetencao")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns only; entries take part in a comparison only after this method has added them to
    ''' glfEstrutura and the table is loaded into the grid.
    ''' </summary>
    Private Sub Estrutura_ICMOVIMENTOARQUIVO()
        Try
            EstruturaCampo("ICMovimentoArquivo cdCategoriaEconomica varchar 100")
            EstruturaCampo("ICMovimentoArquivo cdCategoriaRetencao varchar 100")
            EstruturaCampo("ICMovimentoArquivo cdLocalContabil smallint 2")
            EstruturaCampo("ICMovimentoArquivo cdLotacao varchar 100")
            EstruturaCampo("ICMovimentoArquivo cdTipoDespesa varchar 50")
            EstruturaCampo("ICMovimentoArquivo cdTipoDespesaRetencao smallint 2")
            EstruturaCampo("ICMovimentoArquivo cdVerba smallint 2")
            EstruturaCampo("ICMovimentoArquivo cdVerbaRetencao smallint 2")
            EstruturaCampo("ICMovimentoArquivo dsConta varchar 200")
            EstruturaCampo("ICMovimentoArquivo dsDespesaLotacao varchar 50")
            EstruturaCampo("ICMovimentoArquivo dtLancamento datetime 8")
            EstruturaCampo("ICMovimentoArquivo idLancamento varchar 1")
            EstruturaCampo("ICMovimentoArquivo inDeduzirRetificacao smallint 2")
            EstruturaCampo("ICMovimentoArquivo inRetificacao varchar 1")
            EstruturaCampo("ICMovimentoArquivo sqHabilitacao smallint 2")
            EstruturaCampo("ICMovimentoArquivo tpCalculo smallint 2")
            EstruturaCampo("ICMovimentoArquivo tpNatureza varchar 1")
            EstruturaCampo("ICMovimentoArquivo vlLotacao float 8")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Types here (cdVerba as float 8, cdEvento as int 4) differ from other tables, which is
    ''' allowed because each entry is matched within its own table.
    ''' </summary>
    Private Sub Estrutura_ICMOVIMENTOPROV()
        Try
            EstruturaCampo("ICMOVIMENTOPROV cdContabilProjeto float 8")
            EstruturaCampo("ICMOVIMENTOPROV cdEvento int 4")
            EstruturaCampo("ICMOVIMENTOPROV cdLotacao varchar 50")
            EstruturaCampo("ICMOVIMENTOPROV cdProjeto int 4")
            EstruturaCampo("ICMOVIMENTOPROV cdTipoDespesa varchar 50")
            EstruturaCampo("ICMOVIMENTOPROV cdTipoIntegracao int 4")
            EstruturaCampo("ICMOVIMENTOPROV cdVerba float 8")
            EstruturaCampo("ICMOVIMENTOPROV cdVerbaRetencao float 8")
            EstruturaCampo("ICMOVIMENTOPROV dsConta varchar 200")
            EstruturaCampo("ICMOVIMENTOPROV dsContaContabil varchar 200")
            EstruturaCampo("ICMOVIMENTOPROV dsEvento varchar 50")
            EstruturaCampo("ICMOVIMENTOPROV dsTipoDespesa varchar 50")
            EstruturaCampo("ICMOVIMENTOPROV dsVariavel varchar 200")
            EstruturaCampo("ICMOVIMENTOPROV dsVerba varchar 50")
            EstruturaCampo("ICMOVIMENTOPROV dtLancamento datetime 8")
            EstruturaCampo("ICMOVIMENTOPROV idLancamento varchar 1")
            EstruturaCampo("ICMOVIMENTOPROV inDeduzirRetificacao int 4")
            EstruturaCampo("ICMOVIMENTOPROV inRetificacao varchar 1")
            EstruturaCampo("ICMOVIMENTOPROV nmLotacao varchar 50")
            EstruturaCampo("ICMOVIMENTOPROV nrNivelTotalizacao int 4")
            EstruturaCampo("ICMOVIMENTOPROV tpNatureza varchar 1")
            EstruturaCampo("ICMOVIMENTOPROV vlLotacao float 8")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Two columns and no key entries, so only the structure check can flag this table.
    ''' </summary>
    Private Sub Estrutura_ICNIVEISCB7()
        Try
            EstruturaCampo("ICNiveisCB7 cdNivel int 4")
            EstruturaCampo("ICNiveisCB7 dsNivel varchar 30")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The key is the integration type plus the exercise year and month.
    ''' </summary>
    Private Sub Estrutura_ICTIPO()
        Try
            EstruturaCampo("ICTIPO cdCodigoNivelObrPatronal varchar 50")
            EstruturaCampo("ICTIPO cdIndicador smallint 2")
            EstruturaCampo("ICTIPO cdNivelEstruturaTipoDespesa smallint 2")
            EstruturaCampo("ICTIPO cdOrganogramaContabil smallint 2")
            EstruturaCampo("ICTIPO cdTipoIntegracao smallint 2")
            EstruturaCampo("ICTIPO cdUnidadeGestoraPM smallint 2")
            EstruturaCampo("ICTIPO dsCaminhoExe varchar 200")
            EstruturaCampo("ICTIPO dsMascaraCatEconomica varchar 100")
            EstruturaCampo("ICTIPO dsMascaraOrganograma varchar 100")
            EstruturaCampo("ICTIPO dsTipoIntegracao varchar 50")
            EstruturaCampo("ICTIPO dtEncerramento datetime 8")
            EstruturaCampo("ICTIPO inGeraRateio smallint 2")
            EstruturaCampo("ICTIPO inIntegracaoPadrao smallint 2")
            EstruturaCampo("ICTIPO inMascaraOK smallint 2")
            EstruturaCampo("ICTIPO inOpcaoFiltragemFolha varchar 1")
            EstruturaCampo("ICTIPO inOpcaoFiltragemProvisao varchar 1")
            EstruturaCampo("ICTIPO inReferencia varchar 1")
            EstruturaCampo("ICTIPO inSituacao varchar 1")
            EstruturaCampo("ICTIPO nrAnoExercicio smallint 2")
            EstruturaCampo("ICTIPO nrMesExercicio smallint 2")
            EstruturaCampo("ICTIPO nrNivelCCusto smallint 2")
            EstruturaCampo("ICTIPO nrNivelIntegracao smallint 2")
            EstruturaCampo("ICTIPO nrNivelTotalizacao smallint 2")
            EstruturaCampo("ICTIPO vlMaximoRateio float 8")

            EstruturaIndice("ICTIPO PK_ICTipo cdTipoIntegracao")
            EstruturaIndice("ICTIPO PK_ICTipo nrAnoExercicio")
            EstruturaIndice("ICTIPO PK_ICTipo nrMesExercicio")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same format as the other definitions, with int columns where ICEVENTORATEIOGPS declares
    ''' smallint.
    ''' </summary>
    Private Sub Estrutura_ICVERBASRATEIOGPS()
        Try
            EstruturaCampo("ICVERBASRATEIOGPS cdEvento int 4")
            EstruturaCampo("ICVERBASRATEIOGPS cdTipoIntegracao int 4")
            EstruturaCampo("ICVERBASRATEIOGPS inOperacao varchar 1")
            EstruturaCampo("ICVERBASRATEIOGPS inPatronal varchar 1")
            EstruturaCampo("ICVERBASRATEIOGPS inSegurado varchar 1")

            EstruturaIndice("ICVERBASRATEIOGPS Idx159_PrimaryKey cdTipoIntegracao")
            EstruturaIndice("ICVERBASRATEIOGPS Idx159_PrimaryKey cdEvento")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one expected column. For example "ICTIPO dsCaminhoExe varchar 200" splits into
    ''' ICTIPO, dsCaminhoExe, varchar and 200. Fewer than four tokens raises an index error and a
    ''' non-numeric size fails in CShort; either exception reaches the caller's Try.
    ''' </summary>
    Private Sub EstruturaCampo(parDefinicao As String)
        Dim lsStr() As String

        With Me
            ' A limit of -1 returns every token; a double space would yield an empty token and
            ' shift the later fields, so definitions must use single spaces between values.
            lsStr = VB6Methods.Split6(parDefinicao, " ", -1, CompareMethod.Binary)

            ' Grows the array by one and keeps the existing entries; the new last slot, at the
            ' upper bound, is what the next four assignments fill.
            ReDim Preserve glfEstrutura(0 To VB6ArrayMethods.UBound6(glfEstrutura, 1) + 1)
            glfEstrutura(VB6ArrayMethods.UBound6(glfEstrutura, 1)).Tabela = lsStr(0)
            glfEstrutura(VB6ArrayMethods.UBound6(glfEstrutura, 1)).Coluna = lsStr(1)
            glfEstrutura(VB6ArrayMethods.UBound6(glfEstrutura, 1)).Tipo = lsStr(2)
            ' Tamanho is a Short, so a size above 32767 would overflow here.
            glfEstrutura(VB6ArrayMethods.UBound6(glfEstrutura, 1)).Tamanho = CShort(lsStr(3))
        End With
    End Sub

    ''' <summary>
    ''' Appends one expected key column from "Table Key Column"; the same token rules as
    ''' EstruturaCampo apply, and a string with fewer than three tokens raises an index error.
    ''' </summary>
    Private Sub EstruturaIndice(parChave As String)
        Dim lsStr() As String

        With Me
            lsStr = VB6Methods.Split6(parChave, " ", -1, CompareMethod.Binary)

            ReDim Preserve glfIndice(0 To VB6ArrayMethods.UBound6(glfIndice, 1) + 1)
            glfIndice(VB6ArrayMethods.UBound6(glfIndice, 1)).Tabela = lsStr(0)
            glfIndice(VB6ArrayMethods.UBound6(glfIndice, 1)).Indice = lsStr(1)
            glfIndice(VB6ArrayMethods.UBound6(glfIndice, 1)).Campo = lsStr(2)
        End With
    End Sub

    ''' <summary>
    ''' Adds one grid row per call. An existing table gets its row count and both divergence flags;
    ''' a missing table, or one whose existence query failed, shows 0 rows with both flags True,
    ''' i.e. divergent.
    ''' </summary>
    Private Sub GradeCarregaTabela(parTabela As String)

        With Me

            ' The row is inserted first so the following FieldByName writes go into the new row.
            glfGrid.Dados.Insert()
            glfGrid.Dados.FieldByName("Tabela").AsString = parTabela

            ' Existence is checked first so the count and catalog queries only run against tables
            ' that exist.
            If .GradeCarregaTabelaExiste(parTabela) = True Then
                glfGrid.Dados.FieldByName("Registros").AsString = CStr(.GradeCarregaTabelaRegistros(parTabela))
                glfGrid.Dados.FieldByName("Estrutura").AsBoolean = .GradeCarregaTabelaVerificaEstrutura(parTabela)
                glfGrid.Dados.FieldByName("Indice").AsBoolean = .GradeCarregaTabelaVerificaIndice(parTabela)
            Else
                glfGrid.Dados.FieldByName("Registros").AsString = "0"
                glfGrid.Dados.FieldByName("Estrutura").AsBoolean = True
                glfGrid.Dados.FieldByName("Indice").AsBoolean = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Counts rows with Count(*) on the bracket-quoted name; doubling ']' keeps a name inside the
    ''' quoted identifier, so A]B becomes [A]]B]. An empty recordset gives 0.
    ''' </summary>
    Private Function GradeCarregaTabelaRegistros(parTabela As String) As Integer
        Dim rs As DAORecordset = Nothing

        With Me
            If Not supConsultaSQL("Select Count(*) as Registros From [" & Replace(parTabela, "]", "]]") & "]", dbQSelect, glbDatabaseEmpresaODBC, rs) Then
                GradeCarregaTabelaRegistros = 0
            End If

            If Not rs.EOF Then
                ' The count is converted with CInt, which limits it to the Integer range.
                GradeCarregaTabelaRegistros = CInt(rs("Registros").Value)
            Else
                GradeCarregaTabelaRegistros = 0
            End If
            rs.Close()

            Exit Function
        End With
    End Function

    ''' <summary>
    ''' Returns True when the table's current columns differ from glfEstrutura, and False when they
    ''' match or the catalog query fails. Name, type and length of each column are read from
    ''' sysobjects, syscolumns and systypes and then checked in two passes.
    ''' </summary>
    Private Function GradeCarregaTabelaVerificaEstrutura(parTabela As String) As Boolean
        Dim rs As DAORecordset = Nothing
        Dim lsSQL As String
        Dim liInd1 As Short
        Dim liInd2 As Short
        Dim lsUsuarioEstruturaAtual() As typeEstrutura

        With Me

            lsSQL = "SELECT TABELAS.NAME AS TABELA,"

            ' Starts as not divergent; only a mismatch found below sets True.
            GradeCarregaTabelaVerificaEstrutura = False
            ReDim lsUsuarioEstruturaAtual(0)

            lsSQL = lsSQL & " COLUNAS.NAME AS COLUNA,"
            lsSQL = lsSQL & " TIPOS.NAME AS TIPO,"
            lsSQL = lsSQL & " COLUNAS.LENGTH AS TAMANHO"
            lsSQL = lsSQL & " FROM SYSOBJECTS TABELAS INNER JOIN"
            lsSQL = lsSQL & " SYSCOLUMNS COLUNAS ON (TABELAS.ID = COLUNAS.ID)"
            ' Joining on USERTYPE gives the type name as systypes lists it, which is what is
            ' compared with expected values such as varchar or smallint.
            lsSQL = lsSQL & " INNER JOIN SYSTYPES TIPOS ON (COLUNAS.USERTYPE = TIPOS.USERTYPE)"
            ' Single quotes in the name are doubled so the name stays one SQL string literal.
            lsSQL = lsSQL & " WHERE TABELAS.NAME = '" & Replace(parTabela, "'", "''") & "'"
            lsSQL = lsSQL & " ORDER BY TABELAS.NAME, COLUNAS.NAME"

            If Not supConsultaSQL(lsSQL, dbQSelect, glbDatabaseEmpresaODBC, rs) Then
                GradeCarregaTabelaVerificaEstrutura = False
                Exit Function
            End If


            ' Copies the catalog rows into an array that also starts at index 1, mirroring
            ' glfEstrutura so both passes can use the same indexing.
            Do Until rs.EOF
                ReDim Preserve lsUsuarioEstruturaAtual(0 To VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1) + 1)

                lsUsuarioEstruturaAtual(VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1)).Tabela = CStr(rs("Tabela").Value)
                lsUsuarioEstruturaAtual(VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1)).Coluna = CStr(rs("Coluna").Value)
                lsUsuarioEstruturaAtual(VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1)).Tipo = CStr(rs("Tipo").Value)
                lsUsuarioEstruturaAtual(VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1)).Tamanho = CShort(rs("Tamanho").Value)
                rs.MoveNext()
            Loop

            rs.Close()

            Dim liEncontrou As Boolean

            ' First pass: for each expected entry, look for the catalog row with the same table
            ' and column, ignoring case. A different type name or length returns True. Entries of
            ' other tables never match, because all catalog rows belong to parTabela.
            For liInd1 = 1 To VB6ArrayMethods.UBound6(glfEstrutura, 1)
                For liInd2 = 1 To VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1)
                    If UCase(glfEstrutura(liInd1).Tabela) = UCase(lsUsuarioEstruturaAtual(liInd2).Tabela) Then
                        If UCase(glfEstrutura(liInd1).Coluna) = UCase(lsUsuarioEstruturaAtual(liInd2).Coluna) Then
                            ' Example: expected "ICTIPO dsCaminhoExe varchar 200" against a column
                            ' stored as text differs in type name and returns True here.
                            If UCase(glfEstrutura(liInd1).Tipo) <> UCase(lsUsuarioEstruturaAtual(liInd2).Tipo) Then
                                GradeCarregaTabelaVerificaEstrutura = True
                                Exit Function
                            End If

                            ' Example: the same entry against varchar(100) compares "200" with
                            ' "100" and returns True. A column is compared only when it exists on
                            ' both sides.
                            If UCase(CStr(glfEstrutura(liInd1).Tamanho)) <> UCase(CStr(lsUsuarioEstruturaAtual(liInd2).Tamanho)) Then
                                GradeCarregaTabelaVerificaEstrutura = True
                                Exit Function
                            End If
                        End If
                    End If
                Next liInd2
            Next liInd1

            ' Second pass: every actual column must be listed for this table, so any extra column
            ' returns True. If the table has no expected entries, its first column already returns
            ' True.
            For liInd2 = 1 To VB6ArrayMethods.UBound6(lsUsuarioEstruturaAtual, 1)
                liEncontrou = False

                For liInd1 = 1 To VB6ArrayMethods.UBound6(glfEstrutura, 1)
                    If UCase(glfEstrutura(liInd1).Tabela) = UCase(lsUsuarioEstruturaAtual(liInd2).Tabela) Then
                        If UCase(glfEstrutura(liInd1).Coluna) = UCase(lsUsuarioEstruturaAtual(liInd2).Coluna) Then
                            liEncontrou = True
                            Exit For
                        End If
                    End If
                Next liInd1

                ' Reaching the end of both passes leaves the result False, which is also the
                ' outcome when the catalog returned no rows.
                If liEncontrou = False Then
                    GradeCarregaTabelaVerificaEstrutura = True
                    Exit Function
                End If
            Next liInd2
        End With
    End Function

    ''' <summary>
    ''' Returns True when the table's primary key differs from glfIndice, and False when it matches,
    ''' when no key is declared for the table, or when the catalog query fails.
    ''' </summary>
    Private Function GradeCarregaTabelaVerificaIndice(parTabela As String) As Boolean
        Dim rs As DAORecordset = Nothing
        Dim lsSQL As String
        Dim liInd1 As Short
        Dim liInd2 As Short
        Dim lsUsuarioIndiceAtual() As typeIndice
        Dim liEncontrou As Boolean

        With Me
            Dim liExiste As Boolean

            liExiste = False
            ' Tables with no declared key entries (ICCFGCATEGORIAECONOMICA, ICLOTACAOWORK,
            ' ICNIVEISCB7) stop here as not divergent, without a query.
            For liInd1 = 1 To VB6ArrayMethods.UBound6(glfIndice, 1)
                If UCase(glfIndice(liInd1).Tabela) = UCase(parTabela) Then
                    liExiste = True
                    Exit For
                End If
            Next liInd1

            If liExiste = False Then
                GradeCarregaTabelaVerificaIndice = False
                Exit Function
            End If

            ' Lists the primary-key columns of parTabela from the sys catalog views, ordered by
            ' key name and key position; is_primary_key keeps only rows from the primary key
            ' index.
            lsSQL = "SELECT sys.tables.name as Tabela, sys.indexes.name as Indice, sys.columns.name as Campo"
            lsSQL = lsSQL & " From sys.tables"
            lsSQL = lsSQL & " INNER JOIN sys.columns"
            lsSQL = lsSQL & " ON ( sys.columns.object_id = sys.tables.object_id )"
            lsSQL = lsSQL & " INNER JOIN sys.indexes"
            lsSQL = lsSQL & " ON ( sys.indexes.object_id = sys.tables.object_id )"
            lsSQL = lsSQL & " INNER JOIN sys.index_columns"
            lsSQL = lsSQL & " ON ( sys.index_columns.object_id = sys.tables.object_id"
            lsSQL = lsSQL & " AND sys.index_columns.column_id = sys.columns.column_id"
            lsSQL = lsSQL & " AND sys.index_columns.index_id = sys.indexes.index_id)"
            lsSQL = lsSQL & " WHERE  sys.tables.name = '" & Replace(parTabela, "'", "''") & "'"
            lsSQL = lsSQL & " and is_primary_key = 1"
            lsSQL = lsSQL & " ORDER  BY sys.indexes.name,"
            lsSQL = lsSQL & " sys.index_columns.key_ordinal"

            If Not supConsultaSQL(lsSQL, dbQSelect, glbDatabaseEmpresaODBC, rs) Then
                GradeCarregaTabelaVerificaIndice = False
                Exit Function
            End If

            ' A key is declared for this table, so an existing table with no primary key is
            ' reported as divergent.
            If rs.EOF Then
                GradeCarregaTabelaVerificaIndice = True
                rs.Close()

                Exit Function
            End If

            ' Starts the array with an empty slot 0, so loaded key columns start at 1 like
            ' glfIndice.
            ReDim lsUsuarioIndiceAtual(0)

            Do Until rs.EOF
                ReDim Preserve lsUsuarioIndiceAtual(0 To VB6ArrayMethods.UBound6(lsUsuarioIndiceAtual, 1) + 1)

                lsUsuarioIndiceAtual(VB6ArrayMethods.UBound6(lsUsuarioIndiceAtual, 1)).Tabela = CStr(rs("Tabela").Value)
                lsUsuarioIndiceAtual(VB6ArrayMethods.UBound6(lsUsuarioIndiceAtual, 1)).Indice = CStr(rs("Indice").Value)
                lsUsuarioIndiceAtual(VB6ArrayMethods.UBound6(lsUsuarioIndiceAtual, 1)).Campo = CStr(rs("Campo").Value)
                rs.MoveNext()
            Loop

            rs.Close()

            ' First pass: each declared key column must appear among the actual key columns.
            ' Entries for other tables are searched too but are skipped by the table test below.
            For liInd1 = 1 To VB6ArrayMethods.UBound6(glfIndice, 1)
                liEncontrou = False

                For liInd2 = 1 To VB6ArrayMethods.UBound6(lsUsuarioIndiceAtual, 1)
                    If UCase(glfIndice(liInd1).Tabela) = UCase(lsUsuarioIndiceAtual(liInd2).Tabela) Then
                        If UCase(glfIndice(liInd1).Campo) = UCase(lsUsuarioIndiceAtual(liInd2).Campo) Then
                            liEncontrou = True
                            Exit For
                        End If
                    End If
                Next liInd2

                ' Tested after the search so that entries of other tables, which can never be
                ' found, do not count as missing.
                If UCase(glfIndice(liInd1).Tabela) = UCase(parTabela) Then
                    If liEncontrou = False Then
                        GradeCarregaTabelaVerificaIndice = True
                        Exit Function
                    End If
                End If
            Next liInd1

            ' Second pass: an actual key column not declared for this table returns True, e.g. an
            ' ICEVENTOVERBA key of (cdEvento, cdVerba) is flagged at cdVerba. Neither pass
            ' compares key names or column order.
            For liInd2 = 1 To VB6ArrayMethods.UBound6(lsUsuarioIndiceAtual, 1)
                liEncontrou = False

                For liInd1 = 1 To VB6ArrayMethods.UBound6(glfIndice, 1)
                    If UCase(glfIndice(liInd1).Tabela) = UCase(lsUsuarioIndiceAtual(liInd2).Tabela) Then
                        If UCase(glfIndice(liInd1).Campo) = UCase(lsUsuarioIndiceAtual(liInd2).Campo) Then
                            liEncontrou = True
                            Exit For
                        End If
                    End If
                Next liInd1

                If liEncontrou = False Then
                    GradeCarregaTabelaVerificaIndice = True
                    Exit Function
                End If
            Next liInd2
        End With
    End Function


    ''' <summary>
    ''' True only when sysobjects holds a user table (type 'U') with that name. A failed query
    ''' counts as not existing, so the grid row then gets the missing-table values.
    ''' </summary>
    Private Function GradeCarregaTabelaExiste(parTabela As String) As Boolean
        Dim rs As DAORecordset = Nothing
        Dim lsSQL As String

        With Me
            lsSQL = "Select name from sysobjects where type = 'U' and name = '" & Replace(parTabela, "'", "''") & "'"

            GradeCarregaTabelaExiste = False

            If Not supConsultaSQL(lsSQL, dbQSelect, glbDatabaseEmpresaODBC, rs) Then
                GradeCarregaTabelaExiste = False
                Exit Function
            End If


            If Not rs.EOF Then
                GradeCarregaTabelaExiste = True
            Else
                GradeCarregaTabelaExiste = False
            End If

            rs.Close()

            Exit Function
        End With
    End Function

    ''' <summary>
    ''' Creates the grid wrapper over trgGrade with four read-only columns: table name, row count,
    ''' and two check columns that show True when the table diverges. Row insertion is off, and the
    ''' grid stays disabled until GradeCarrega fills it.
    ''' </summary>
    Private Sub GradeInicializa()

        With Me
            trgGrade.Clear()
            ' A new wrapper replaces any earlier one, so this must run before GradeCarrega, which
            ' writes through glfGrid.
            glfGrid = New clsGridData
            glfGrid.Grid = trgGrade
            glfGrid.PermiteInserirRegistros = False
            glfGrid.ExcluirLinhaVaziaAoSair = False
            ' The first argument is the field name that GradeCarregaTabela later uses with
            ' FieldByName, so the two must stay identical.
            glfGrid.AdicionaColuna("Tabela", enuGridColumnType.gscTexto, "Tabela")

            With glfGrid.ColunaPorNome("Tabela")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 50
                .TipoColuna = enuGridColumnType.gscTexto
                .AlinhamentoTitulo = SUGridAlignment.Centralizado
                .AlinhamentoConteudo = SUGridAlignment.Centralizado
            End With

            glfGrid.AdicionaColuna("Registros", enuGridColumnType.gscNumerico, "Registros")

            With glfGrid.ColunaPorNome("Registros")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 10
                .TipoColuna = enuGridColumnType.gscNumerico
                .AlinhamentoTitulo = SUGridAlignment.Direita
                .AlinhamentoConteudo = SUGridAlignment.Direita
            End With

            ' The check is True when the column layout differs, as the caption "Estrutura
            ' Divergente" states, and also for a missing table.
            glfGrid.AdicionaColuna("Estrutura", enuGridColumnType.gscCheck, "Estrutura Divergente")

            With glfGrid.ColunaPorNome("Estrutura")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 20
                .TipoColuna = enuGridColumnType.gscCheck
                .AlinhamentoTitulo = SUGridAlignment.Esquerda
                .AlinhamentoConteudo = SUGridAlignment.Esquerda
            End With

            glfGrid.AdicionaColuna("Indice", enuGridColumnType.gscCheck, "Índice Divergente")

            With glfGrid.ColunaPorNome("Indice")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 17
                .TipoColuna = enuGridColumnType.gscCheck
                .AlinhamentoTitulo = SUGridAlignment.Esquerda
                .AlinhamentoConteudo = SUGridAlignment.Esquerda
            End With

            ' Builds the grid from the columns added above, so every AdicionaColuna call must come
            ' before it.
            glfGrid.MontaGrid()

            glfGrid.Atualiza()
            .trgGrade.Enabled = False
        End With
    End Sub

    ''' <summary>
    ''' Clears and refills the grid with one row per table in a fixed order, then enables the grid
    ''' and disables Grava. The names are compared case-insensitively with the Estrutura_*
    ''' definitions; a table with columns but no glfEstrutura entries is reported as divergent by
    ''' the structure check.
    ''' </summary>
    Private Sub GradeCarrega()
        ' Clearing first means repeated calls from sbbButtonBar_Limpa do not duplicate rows.
        Me.glfGrid.Dados.DeleteAll()

        Call GradeCarregaTabela("ICCAMPOBASEDADOS")
        Call GradeCarregaTabela("ICCATEGORIAECONOMICA")
        Call GradeCarregaTabela("ICCFGCATEGORIAECONOMICA")
        Call GradeCarregaTabela("ICESTRUTURALANCAMENTO")
        Call GradeCarregaTabela("ICESTRUTURALANCAMENTOCODIGO")
        Call GradeCarregaTabela("ICESTRUTURALANCAMENTOREGISTRO")
        Call GradeCarregaTabela("ICEVENTO")
        Call GradeCarregaTabela("ICEVENTORATEIOGPS")
        Call GradeCarregaTabela("ICEVENTOVERBA")
        Call GradeCarregaTabela("ICFORMATACAO")
        Call GradeCarregaTabela("ICFORMATACAOARQUIVO")
        Call GradeCarregaTabela("ICLOCALCONTABIL")
        Call GradeCarregaTabela("ICLOTACAO")
        Call GradeCarregaTabela("ICLOTACAOORGANOGRAMA")
        Call GradeCarregaTabela("ICLOTACAOWORK")
        Call GradeCarregaTabela("ICMOVIMENTO")
        Call GradeCarregaTabela("ICNIVEISCB7")
        Call GradeCarregaTabela("ICTIPO")

        ' The grid becomes usable only after all rows are in place, then Atualiza repaints it with
        ' the new data.
        Me.trgGrade.Enabled = True
        Me.glfGrid.Atualiza()
        ' Grava stays disabled after every load; nothing in this class enables it.
        Me.sbbButtonBar.Buttons("Grava").Enabled = False
    End Sub

    ''' <summary>
    ''' Returns True only when InicializaEstrutura_SalvaEstruturaAtual succeeds; sbbButtonBar_Grava
    ''' uses a False result to roll back the transaction.
    ''' </summary>
    Private Function InicializaEstrutura() As Boolean
        With Me
            InicializaEstrutura = False

            If Not .InicializaEstrutura_SalvaEstruturaAtual() Then
                InicializaEstrutura = False
                Exit Function
            End If

            InicializaEstrutura = True
        End With
    End Function


    ''' <summary>
    ''' Returns its result as Object, which the Not in InicializaEstrutura evaluates as a Boolean;
    ''' the second assignment overwrites the first, so the value returned is True.
    ''' </summary>
    Private Function InicializaEstrutura_SalvaEstruturaAtual() As Object
        With Me
            InicializaEstrutura_SalvaEstruturaAtual = False
            InicializaEstrutura_SalvaEstruturaAtual = True
        End With
    End Function

    ''' <summary>
    ''' Order matters: the expected arrays must exist before GradeCarrega compares against them, and
    ''' GradeInicializa must create glfGrid before GradeCarrega writes rows.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Call Estrutura()
            Call GradeInicializa()
            Call GradeCarrega()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Disables Grava on close; Cancel is left unchanged, so the form unloads normally.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then wraps InicializaEstrutura in a transaction: a False result shows
    ''' a warning and rolls back, success commits. Declining the prompt exits before any transaction
    ''' begins.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If supFMsgBox("Confirma a inicialização da Estrutura da Integração Contábil Nova?", vbYesNo, 0) <> vbYes Then
                Exit Sub
            End If

            Call supBeginTrans()

            If Not InicializaEstrutura() Then
                Call supSMsgBox("Não foi possível inicializar a Estrutura da Integração Contábil Nova.", vbExclamation)
                Call supRollback()
                Exit Sub
            End If

            Call supCommitTrans()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database and disables Grava; in the desktop environment the Grava
    ''' button is also hidden.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call GradeCarrega()
            Me.sbbButtonBar.Buttons("Grava").Enabled = False

            If supAmbienteDesktop() Then
                ' ButtonVisible is reached late-bound through CObj, so it is resolved at run time
                ' on the actual button bar object.
                CObj(Me.sbbButtonBar).ButtonVisible("Grava") = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the code from supVerificaErro: 1 resumes the failing statement, 2 clears the form
    ''' through supLimpaForm, and any other code does nothing.
    ''' </summary>
    Private Sub subTrataErro()
        Select Case supVerificaErro(Err)
        Case 1
            Resume

        Case 2
            Call supLimpaForm(Form)
        End Select

        Exit Sub
    End Sub


    ''' <summary>
    ''' Moves the grid data cursor to the clicked row so later reads through glfGrid.Dados refer to
    ''' that row.
    ''' </summary>
    Public Sub trgGrade_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean)
        Try
            Me.glfGrid.Dados.Index = Row
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador, which this class uses through Form in Form_Load and
    ''' subTrataErro.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so grid and button-bar events can reach the handler methods of this
    ''' controller.
    ''' </summary>
    Public WithEvents trgGrade As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
End Class
