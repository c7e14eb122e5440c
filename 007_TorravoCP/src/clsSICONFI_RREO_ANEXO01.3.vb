' Builds an in-memory table of rows. Each row pairs an integer row number (nrLinha) with a text
' value (dsLinha). That value is either an upper- or mixed-case caption or a dotted code. The
' single function creates a clsContainer, declares its two fields and appends hard-coded rows in
' ascending nrLinha order. It then hands the filled container back to the caller. The only outside
' value it reads is glbExercicio, which picks between two captions for four of the total rows. Row
' numbers have gaps and one code appears twice, so nrLinha is the only value that is unique across
' rows.
Imports System.Security.Cryptography
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Aplicacao.Services
Imports SULibrary

Imports GARMETIX.Financeira.Aplicacao.Services
Imports GARMETIX.Financeira.CP.Dominio
Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Each call creates a fresh container, so every call rebuilds all rows and reads glbExercicio
    ''' as it stands at that moment. Nothing in the body checks glbExercicio against the year in the
    ''' function's name; the year only affects four captions.
    ''' </summary>
    Private Function funCarregarIndicesAnexo01_RREO_2019() As clsContainer
        ' This is the same object that is returned at the end, so the caller receives the whole
        ' set of rows through this one reference.
        Dim dbsIndices As clsContainer

        dbsIndices = New clsContainer

        ' Both fields are declared before any row exists. Every assignment below finds them
        ' through FieldByName using these exact names, so renaming a field means changing every
        ' FieldByName call in the function.
        dbsIndices.AddField("nrLinha", enuContainerDataType.cdtInteger)
        dbsIndices.AddField("dsLinha", enuContainerDataType.cdtString)
        ' Insert is called here before any value is set, then again after each row's
        ' nrLinha/dsLinha pair except the last. The calls therefore alternate between an Insert
        ' and a pair of assignments. A new row must be placed between two Insert calls at its
        ' nrLinha position to keep that alternation.
        dbsIndices.Insert()

        ' Rows start at nrLinha 2; no row with nrLinha 1 is created. This first row is a caption,
        ' while the rows after it hold codes, so code reading dsLinha has to accept either kind of
        ' value.
        dbsIndices.FieldByName("nrLinha").AsInteger = 2
        dbsIndices.FieldByName("dsLinha").AsString = "RECEITAS (EXCETO INTRAORÇAMENTÁRIAS) (I)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 3
        ' Codes in this block have three dot-separated parts and are listed in ascending order.
        ' The x.y.0 form comes before x.y.1 and later codes; for example, 1.1.0 precedes 1.1.1 to
        ' 1.1.3.
        dbsIndices.FieldByName("dsLinha").AsString = "1.0.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 4
        dbsIndices.FieldByName("dsLinha").AsString = "1.1.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 5
        dbsIndices.FieldByName("dsLinha").AsString = "1.1.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 6
        dbsIndices.FieldByName("dsLinha").AsString = "1.1.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 7
        dbsIndices.FieldByName("dsLinha").AsString = "1.1.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 8
        dbsIndices.FieldByName("dsLinha").AsString = "1.2.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 9
        dbsIndices.FieldByName("dsLinha").AsString = "1.2.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 10
        dbsIndices.FieldByName("dsLinha").AsString = "1.2.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 11
        dbsIndices.FieldByName("dsLinha").AsString = "1.2.3"
        dbsIndices.Insert()


        dbsIndices.FieldByName("nrLinha").AsInteger = 12
        dbsIndices.FieldByName("dsLinha").AsString = "1.2.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 13
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 14
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 15
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 16
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 17
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 18
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.5"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 19
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.6"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 20
        ' The codes are not contiguous. Here 1.3.6 is followed directly by 1.3.9, and later 1.7.8
        ' is followed by 1.9.0. They cannot be produced by a counter, while nrLinha still rises by
        ' exactly one.
        dbsIndices.FieldByName("dsLinha").AsString = "1.3.9"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 21
        dbsIndices.FieldByName("dsLinha").AsString = "1.4.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 22
        dbsIndices.FieldByName("dsLinha").AsString = "1.5.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 23
        dbsIndices.FieldByName("dsLinha").AsString = "1.6.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 24
        dbsIndices.FieldByName("dsLinha").AsString = "1.6.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 25
        dbsIndices.FieldByName("dsLinha").AsString = "1.6.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 26
        dbsIndices.FieldByName("dsLinha").AsString = "1.6.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 27
        dbsIndices.FieldByName("dsLinha").AsString = "1.6.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 28
        dbsIndices.FieldByName("dsLinha").AsString = "1.6.9"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 29
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 30
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 31
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 32
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 33
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 34
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.5"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 35
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.6"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 36
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.7"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 37
        dbsIndices.FieldByName("dsLinha").AsString = "1.7.8"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 38
        dbsIndices.FieldByName("dsLinha").AsString = "1.9.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 39
        dbsIndices.FieldByName("dsLinha").AsString = "1.9.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 40
        dbsIndices.FieldByName("dsLinha").AsString = "1.9.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 41
        dbsIndices.FieldByName("dsLinha").AsString = "1.9.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 42
        dbsIndices.FieldByName("dsLinha").AsString = "1.9.9"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 43
        ' From nrLinha 43 the codes switch to the 2.x.x series, still one code per row with
        ' nrLinha rising by one.
        dbsIndices.FieldByName("dsLinha").AsString = "2.0.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 44
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 45
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 46
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 47
        dbsIndices.FieldByName("dsLinha").AsString = "2.2.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 48
        dbsIndices.FieldByName("dsLinha").AsString = "2.2.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 49
        dbsIndices.FieldByName("dsLinha").AsString = "2.2.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 50
        dbsIndices.FieldByName("dsLinha").AsString = "2.2.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 51
        dbsIndices.FieldByName("dsLinha").AsString = "2.3.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 52
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 53
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 54
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 55
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 56
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 57
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.5"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 58
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.6"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 59
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.7"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 60
        dbsIndices.FieldByName("dsLinha").AsString = "2.4.8"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 61
        dbsIndices.FieldByName("dsLinha").AsString = "2.9.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 62
        dbsIndices.FieldByName("dsLinha").AsString = "2.9.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 63
        ' 2.9.3 follows 2.9.1 with no 2.9.2 row between them, so nrLinha 63 holds 2.9.3.
        dbsIndices.FieldByName("dsLinha").AsString = "2.9.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 64
        dbsIndices.FieldByName("dsLinha").AsString = "2.9.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 65
        dbsIndices.FieldByName("dsLinha").AsString = "2.9.9"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 66
        ' Rows 66 to 69 are captions, not codes. Sums such as (III) = (I + II) appear only as
        ' text. No arithmetic happens in this function.
        dbsIndices.FieldByName("dsLinha").AsString = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 67
        dbsIndices.FieldByName("dsLinha").AsString = "SUBTOTAL DAS RECEITAS (III) = (I + II)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 68
        dbsIndices.FieldByName("dsLinha").AsString = "OPERAÇÕES DE CRÉDITO / REFINANCIAMENTO (IV)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 69
        dbsIndices.FieldByName("dsLinha").AsString = "Operações de Crédito - Mercado Interno"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 70
        ' Codes under the credit captions have six dot-separated parts, e.g., 2.1.1.1.00.2, unlike
        ' the three-part codes above. Any splitting or matching of dsLinha has to allow codes of
        ' different depths.
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.1.1.00.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 71
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.1.8.01.6"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 72
        dbsIndices.FieldByName("dsLinha").AsString = "Operações de Crédito - Mercado Externo"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 73
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.2.1.00.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 74
        dbsIndices.FieldByName("dsLinha").AsString = "2.1.2.8.01.6"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 75
        ' The caption is chosen by year. With glbExercicio at 2020 or later (e.g., 2021), the row
        ' reads TOTAL DAS RECEITAS (V) = (III + IV). At 2019 or any lower value, it reads SUBTOTAL
        ' COM REFINANCIAMENTO (V) = (III + IV). nrLinha stays 75 in both cases, so only the text
        ' differs.
        If glbExercicio >= 2020 Then
            dbsIndices.FieldByName("dsLinha").AsString = "TOTAL DAS RECEITAS (V) = (III + IV)"
        Else
            dbsIndices.FieldByName("dsLinha").AsString = "SUBTOTAL COM REFINANCIAMENTO (V) = (III + IV)"
        End If
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 76
        dbsIndices.FieldByName("dsLinha").AsString = "DÉFICIT (VI)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 77
        ' This uses the same year test as row 75. With glbExercicio 2019 the caption is the
        ' shorter TOTAL (VII) = (V + VI) form. From 2020 on, the words COM DÉFICIT are added.
        If glbExercicio >= 2020 Then
            dbsIndices.FieldByName("dsLinha").AsString = "TOTAL COM DÉFICIT (VII) = (V + VI)"
        Else
            dbsIndices.FieldByName("dsLinha").AsString = "TOTAL (VII) = (V + VI)"
        End If
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 78
        dbsIndices.FieldByName("dsLinha").AsString = "SALDOS DE EXERCÍCIOS ANTERIORES"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 79
        dbsIndices.FieldByName("dsLinha").AsString = "9.9.9"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 80
        dbsIndices.FieldByName("dsLinha").AsString = "Superávit Financeiro Utilizado para Créditos Adicionais"
        dbsIndices.Insert()

        ' nrLinha jumps from 80 to 82, so no row 81 exists. Code that walks row numbers one by one
        ' will find nothing at 81.
        dbsIndices.FieldByName("nrLinha").AsInteger = 82
        dbsIndices.FieldByName("dsLinha").AsString = "DESPESAS (EXCETO INTRAORÇAMENTÁRIAS) (VIII)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 83
        ' Codes in this block have only two parts, e.g., 3.0 and 3.1, one part fewer than the
        ' first block.
        dbsIndices.FieldByName("dsLinha").AsString = "3.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 84
        dbsIndices.FieldByName("dsLinha").AsString = "3.1"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 85
        dbsIndices.FieldByName("dsLinha").AsString = "3.2"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 86
        dbsIndices.FieldByName("dsLinha").AsString = "3.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 88
        ' The code 3.3 appears a second time here; it was already used at nrLinha 86. nrLinha 87
        ' is skipped. Searching by dsLinha for 3.3 matches two rows, and only nrLinha 86 versus 88
        ' tells them apart.
        dbsIndices.FieldByName("dsLinha").AsString = "3.3"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 89
        dbsIndices.FieldByName("dsLinha").AsString = "4.0"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 90
        dbsIndices.FieldByName("dsLinha").AsString = "4.4"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 91
        dbsIndices.FieldByName("dsLinha").AsString = "4.5"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 92
        dbsIndices.FieldByName("dsLinha").AsString = "4.6"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 93
        dbsIndices.FieldByName("dsLinha").AsString = "RESERVA DE CONTINGÊNCIA"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 94
        dbsIndices.FieldByName("dsLinha").AsString = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 95
        dbsIndices.FieldByName("dsLinha").AsString = "SUBTOTAL DAS DESPESAS (X) = (VIII + IX)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 96
        ' Rows 96 to 102 are captions only. Unlike the credit rows earlier, no dotted codes follow
        ' them.
        dbsIndices.FieldByName("dsLinha").AsString = "AMORTIZAÇÃO DA DÍV. / REFINANCIAMENTO (XI)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 97
        dbsIndices.FieldByName("dsLinha").AsString = "Amortização da Dívida Interna"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 98
        dbsIndices.FieldByName("dsLinha").AsString = "Dívida Mobiliária Interna"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 99
        dbsIndices.FieldByName("dsLinha").AsString = "Outras Dívidas Internas"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 100
        dbsIndices.FieldByName("dsLinha").AsString = "Amortização da Dívida Externa"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 101
        dbsIndices.FieldByName("dsLinha").AsString = "Dívida Mobiliária Externa"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 102
        dbsIndices.FieldByName("dsLinha").AsString = "Outras Dívidas Externas"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 103
        ' This is the third year-dependent caption. From 2020 it reads TOTAL DAS DESPESAS (XII) =
        ' (X + XI). Before 2020 it reads SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI).
        If glbExercicio >= 2020 Then
            dbsIndices.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS (XII) = (X + XI)"
        Else
            dbsIndices.FieldByName("dsLinha").AsString = "SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)"
        End If
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 104
        dbsIndices.FieldByName("dsLinha").AsString = "SUPERÁVIT (XIII)"
        dbsIndices.Insert()

        dbsIndices.FieldByName("nrLinha").AsInteger = 105
        ' This is the fourth and last year test, matching row 77. At 2020 or later the caption
        ' adds COM SUPERÁVIT; earlier years get TOTAL (XIV) = (XII + XIII).
        If glbExercicio >= 2020 Then
            dbsIndices.FieldByName("dsLinha").AsString = "TOTAL COM SUPERÁVIT (XIV) = (XII + XIII)"
        Else
            dbsIndices.FieldByName("dsLinha").AsString = "TOTAL (XIV) = (XII + XIII)"
        End If
        dbsIndices.Insert()
        ' Unlike every earlier pair, these assignments for nrLinha 106 are not followed by Insert.
        ' That fits the order used throughout, where each Insert comes before the assignments that
        ' fill a row. A row added after this one needs its own Insert before its assignments.
        dbsIndices.FieldByName("nrLinha").AsInteger = 106
        dbsIndices.FieldByName("dsLinha").AsString = "RESERVA DO RPPS"
        ' The returned container covers nrLinha 2 to 106, except 81 and 87.
        Return dbsIndices
    End Function

End Class
