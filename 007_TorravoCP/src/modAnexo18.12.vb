' Fills one record of a caller-supplied container with the expense and transfer amounts of an
' annex, one currency field per output line named L22 to L79, plus two running totals. Lines L22
' to L49 are copied from the shared glfContainerDesembolsoPorTipo, filtered by cdFuncao 1 to 28,
' and summed into vlTotalDesembolsos. Lines from L56 onward come from SQL built by
' funMontaDesembolso or funMontaDesembolsoIntragovernamentais, run on the current-year database
' or, for any other exercise, on glfDataBaseMvtoNovoODBC. L56, L57, L58 and, from 2020, L62 feed
' the subtotal L55, which together with L59 and L60 makes vlTotalTransferencias, while L61, L70,
' L78 and L79 stay outside both totals. One scratch container is cleared and reloaded for every
' line, so each value depends only on its own load.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports VBLibrary
Imports VBLibrary.clsPrevisao
Imports VBLibrary.clsString
Imports VBLibrary.modMensagem
Imports VBLibrary.modGeral
Imports SULibrary
Imports Microsoft.Office.Interop.Excel
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Math
Imports GARMETIX.Financeira.Utils.Cezar

Module modAnexo18
    ''' <summary>
    ''' Database used for every SQL load in funCarregaContainerDespesas when parExercicio differs
    ''' from glbExercicio. Any call for another exercise sends its queries through this field, so it
    ''' has to hold an open database before such a call.
    ''' </summary>
    Public glfDataBaseMvtoNovoODBC As DAODatabase

    ''' <summary>
    ''' Declares fields on parContainerDesembolsos and fills them in a fixed order. Each line is
    ''' added with AddField, its source rows are loaded into a scratch container, and the scratch
    ''' "vlTotal" (or "vlPago" for L70) is copied into the line and added to whichever total that
    ''' line belongs to. Every FieldByName lookup on parContainerDesembolsos names a field this
    ''' function has already added, so a new line needs its AddField before its first assignment.
    ''' </summary>
    Private Function funCarregaContainerDespesas(ByVal parExercicio As Short,
                                                 ByVal parContainerDesembolsos As clsContainer,
                                                 ByVal parTipoGeracao As enuAnexosTipoGeracao)

        ' Scratch container reused by every block. Each block empties it with DeleteAll and
        ' reloads it, so it only ever holds the rows for the line being filled.
        Dim cntContainerDesembolsoPorTipo As New clsContainer()
        Dim strNomeCampo As String

        ' Output field names are "L" plus a number, so this yields "L22". For the first group the
        ' number is the cdFuncao filter plus 21: cdFuncao 1 goes to L22 and cdFuncao 28 goes to
        ' L49.
        strNomeCampo = "L" & 22
        ' Declares the column that every block reads back after loading, both from the in-memory
        ' container and from the SQL results.
        Call cntContainerDesembolsoPorTipo.AddField("vlTotal", enuContainerDataType.cctCurrency)

        'TOTAL DESEMBOLSOS
        Call parContainerDesembolsos.AddField("vlTotalDesembolsos", enuContainerDataType.cctCurrency)

        'TOTAL TRANSFERENCIAS
        Call parContainerDesembolsos.AddField("vlTotalTransferencias", enuContainerDataType.cctCurrency)
        ' Insert runs once, after the two totals are declared and before any value is written.
        ' Every later FieldByName assignment and += update acts on the record current after this
        ' call, including fields L22 onward, which are only declared after it.
        Call parContainerDesembolsos.Insert()

        'MATERIAIS DE CONSUMO
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        ' Clears the scratch container before each load, so the "vlTotal" read below comes only
        ' from this line's rows.
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Copies the field layout of glfContainerDesembolsoPorTipo into the scratch container.
        ' This runs only here; the later DeleteAll calls drop rows and the following blocks load
        ' into the same layout.
        Call cntContainerDesembolsoPorTipo.LoadFieldsFromContainer(glfContainerDesembolsoPorTipo)
        ' Builds the filter text by concatenating the code, giving "cdFuncao = 1". Only rows of
        ' the shared container with that code are copied in.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 1, False)
        ' Overwrites the line with the loaded total instead of adding to it, so a line's value is
        ' set by the one load just before it.
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        ' Running sum of lines L22 to L49. Nothing here sets vlTotalDesembolsos to zero first, so
        ' its starting value is whatever the record held after Insert. Example: L22 = 1000 and L23
        ' = 250 leave 1250 after two blocks.
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'DIÁRIAS - CIVIL
        strNomeCampo = "L" & 23
        ' Every line follows the same four steps: add the field, clear the scratch container, load
        ' the filtered rows, then copy and accumulate. Running the copy before the DeleteAll and
        ' load would put the previous line's total in this field.
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' cdFuncao 2 maps to L23, keeping the offset of 21 between code and line number.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 2, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'DIÁRIAS - MILITAR
        strNomeCampo = "L" & 24
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Each code is loaded on its own, so a row of the shared container counts toward a line
        ' only through its cdFuncao. A code with no matching rows gets no separate handling here.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 3, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'PASSAGENS E LOCOMOÇÕES ADMINISTRATIVAS - C/ÔNUS PARA LICITANTE
        strNomeCampo = "L" & 25
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 4, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'SERVIÇOS DE TERCEIROS - PESSOA FÍSICA
        strNomeCampo = "L" & 26
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 5, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'SERVIÇOS DE TERCEIROS - PESSOA JURÍDICA
        strNomeCampo = "L" & 27
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 6, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'DIVERSAS DESPESAS DE CUSTEIO
        strNomeCampo = "L" & 28
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' cdFuncao 7 lands in L28. Inserting a new line between existing ones means renumbering
        ' both the field name and the code of every later block.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 7, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'OBRIGAÇÕES TRIBUTÁRIAS E CONTRIBUTIVAS
        strNomeCampo = "L" & 29
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 8, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'INDENIZAÇÕES E RESTITUIÇÕES
        strNomeCampo = "L" & 30
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 9, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'APOSENTADORIAS E REFORMAS
        strNomeCampo = "L" & 31
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 10, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'PENSÕES
        strNomeCampo = "L" & 32
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 11, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'JUROS DA DÍVIDA INTERNA
        strNomeCampo = "L" & 33
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Same pattern with cdFuncao 12 and L33. The value is first copied into its own field and
        ' then read back from that field into the total, so the line and its share of
        ' vlTotalDesembolsos always match.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 12, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'JUROS DA DÍVIDA EXTERNA
        strNomeCampo = "L" & 34
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 13, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'ENCARGOS PELA HONRA DE AVAIS, GARANTIAS, SEGUROS E SIMILARES
        strNomeCampo = "L" & 35
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 14, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'ENCARGOS D/DÉBITOS DE SERVIÇOS PRESTADOS C/EST. P/ENT. FED. E CONSORCIOS
        strNomeCampo = "L" & 36
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 15, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'ROYALTIES DO PETRÓLEO
        strNomeCampo = "L" & 37
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 16, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Outros Desembolsos Operacionais
        strNomeCampo = "L" & 38
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' cdFuncao 17 goes to L38, following the same rule of code plus 21.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 17, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Contribuição Intergovernamental
        strNomeCampo = "L" & 39
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 18, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Inativos
        strNomeCampo = "L" & 40
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 19, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Pagamentos em cumprimento a decisões existentes
        strNomeCampo = "L" & 41
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 20, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Ressarcimentos a LC e termos de parcerias
        strNomeCampo = "L" & 42
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' cdFuncao 21 goes to L42. Every one of these blocks adds to vlTotalDesembolsos and none
        ' adds to vlTotalTransferencias.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 21, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'CONVÊNIOS - INSTITUIÇÕES PRIVADAS SEM FINS LUCRATIVOS
        strNomeCampo = "L" & 43
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 22, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'FUNDO DE INVESTIMENTO ESTADUAL
        strNomeCampo = "L" & 44
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 23, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Pagamentos para Abertura de Capital de Empresas Controladas
        strNomeCampo = "L" & 45
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 24, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'DEMAIS DESPESAS
        strNomeCampo = "L" & 46
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' cdFuncao 25 goes to L46; this group continues through cdFuncao 28.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 25, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Pagamentos de Extraordinarios
        strNomeCampo = "L" & 47
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 26, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'CONTRIBUIÇÕES PROVENIENTES DE LEIS ESPECIFICAS
        strNomeCampo = "L" & 48
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 27, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Pagamentos intragovernamentais
        strNomeCampo = "L" & 49
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Last line filled from the in-memory container: cdFuncao 28 goes to L49. Every later line
        ' is fetched by SQL.
        Call cntContainerDesembolsoPorTipo.LoadFromContainer(glfContainerDesembolsoPorTipo, "cdFuncao = " & 28, False)
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        ' After this line, vlTotalDesembolsos holds the sum of all 28 lines, L22 to L49, on top of
        ' its starting value.
        parContainerDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        ' Subtotal for the lines that follow. It is declared before them because each of L56, L57,
        ' L58 and L62 adds itself to it with +=, and it is added to vlTotalTransferencias only
        ' after all of them.
        Call parContainerDesembolsos.AddField("L55", enuContainerDataType.cctCurrency)

        'SUPERAVIT
        strNomeCampo = "L56"
        ' From here on, field names are written as literals instead of being built from a code.
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' The query comes from funMontaDesembolso with selector 38. When parExercicio equals
        ' glbExercicio it runs on glbDatabaseMvtoODBC; for any other year it runs on
        ' glfDataBaseMvtoNovoODBC. Every SQL load below chooses its database the same way.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 38, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        ' These lines add to L55 and not to vlTotalDesembolsos, so they reach the transfer total
        ' only through L55.
        parContainerDesembolsos.FieldByName("L55").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'UTI/REC.FED.MUN.IMPD.FDEB/FUNDEB 60%
        strNomeCampo = "L57"
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Same steps as L56 with selector 39; the result feeds L55.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 39, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("L55").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'UTI/REC.FED.MUN.IMPD.FDEB/FUNDEB 60%
        strNomeCampo = "L58"
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Selector 40 fills L58 and, like L57, adds to L55.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 40, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        parContainerDesembolsos.FieldByName("L55").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'Transferencias Rec. Extraordinarias UTI/REC.FED.MUN.IMPD.FDEB/FUNDEB 60%
        If glbExercicio >= 2020 Then
            ' The condition tests glbExercicio, not parExercicio, so L62 is filled and added to
            ' L55 whenever the current exercise is 2020 or later, whatever year is requested. When
            ' the condition fails, L62 is never declared on the container.
            strNomeCampo = "L62"
            Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
            Call cntContainerDesembolsoPorTipo.DeleteAll()
            ' Selector 46 supplies this line's total.
            Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 46, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
            parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
            ' With L56 = 100, L57 = 50, L58 = 30 and L62 = 20, L55 ends at 200, starting from
            ' whatever L55 held after AddField.
            parContainerDesembolsos.FieldByName("L55").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        End If

        'TRANSFERÊNCIAS - FUNDO MUNICIPAL DE SAÚDE
        strNomeCampo = "L60"
        ' Selector 42 fills L60.
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 42, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency
        ' L60 goes straight into vlTotalTransferencias and does not pass through L55.
        parContainerDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency

        'TRANSFERÊNCIAS - INTRAORÇAMENTARIAS
        strNomeCampo = "L59"
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        ' Set to zero explicitly because this field is built only with +=, from two separate
        ' loads.
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = 0
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' First part of L59: the query comes from funMontaDesembolsoIntragovernamentais and takes
        ' only the exercise, with no selector.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolsoIntragovernamentais(parExercicio), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency += cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency

        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Second part of L59: selector 41 is added to the intragovernmental amount, so L59 is the
        ' sum of both queries.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 41, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency += cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency

        ' L59 is added to the transfer total only after both of its parts have been summed, so
        ' moving this line above either load would drop that part from the total.
        parContainerDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency += parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency
        ' vlTotalTransferencias is L60 + L59 + L55. Example: L60 = 40, L59 = 10 + 5 = 15 and L55 =
        ' 200 give 255, on top of the total's starting value.
        parContainerDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency += parContainerDesembolsos.FieldByName("L55").AsCurrency

        'OUTRAS TRANSFERENCIAS
        strNomeCampo = "L61"
        ' L61 is only declared; no value is loaded or assigned here.
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)

        strNomeCampo = "L70"
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Selector 33 fills L70.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 33, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        ' This line reads the "vlPago" column of the query result rather than "vlTotal". L70 is
        ' not added to any total.
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlPago").AsCurrency

        strNomeCampo = "L78"
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Selector 44 fills L78, copied from "vlTotal" and kept outside both totals.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 44, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency

        strNomeCampo = "L79"
        Call parContainerDesembolsos.AddField(strNomeCampo, enuContainerDataType.cctCurrency)
        Call cntContainerDesembolsoPorTipo.DeleteAll()
        ' Selector 45 fills L79, the last line written. Like L70 and L78, it is not added to
        ' vlTotalDesembolsos, vlTotalTransferencias or L55.
        Call cntContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(parExercicio, 45, False, False), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC))
        parContainerDesembolsos.FieldByName(strNomeCampo).AsCurrency = cntContainerDesembolsoPorTipo.FieldByName("vlTotal").AsCurrency

    End Function

End Module
