' Loads the rows of table FuPrVerbas into per-category record arrays on this form, with one query
' for each cdTipo value from 9 to 18. Each query reuses the shared glbSQL string and the snpWk
' recordset. It appends every returned row to its category's array and then pads that array with
' one trailing empty element. The last four categories also size, refresh and position a grid
' bound to their array, or call IncluiNovaLinha when no rows exist for them. LocControle holds the
' name of the category being loaded while its block runs.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class frmFuPrVerbas
  Inherits frmBase

  ''' <summary>
  ''' Runs ten near-identical blocks in a fixed order, from cdTipo 9 through 18. Each block builds
  ''' the SQL, opens a forward-only recordset, fills one array and closes the recordset. The arrays
  ''' are grown in place and never reset here, so whatever they already hold when this runs is kept
  ''' and new rows follow it. The option buttons at the end are set only if every query opened.
  ''' </summary>
  Private Sub LeituraTCE()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 9 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    ' If the recordset cannot be created, the whole method stops here. Every later category is
    ' then left unloaded and the option buttons are not set, so any new category block added
    ' further down depends on this one succeeding.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    ' LocControle names the category currently being loaded, and it changes before each block;
    ' nothing in this method reads it back.
    LocControle = "Remuneracao"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ' Appending works by growing the array one slot past its current upper bound and writing
        ' into that new last slot. For example, an upper bound of 2 becomes 3, and the row fills
        ' index 3; later rows keep landing at the new top.
        ReDim Preserve LocRemuneracao(UBound6(LocRemuneracao, 1) + 1)
        LocRemuneracao(UBound6(LocRemuneracao, 1)).campo1 = snpWk("cdverba").Value
        ' campo2 takes what Procuraverba returns for this cdverba code, called with a single space
        ' as its second argument, while campo1 keeps the raw code.
        LocRemuneracao(UBound6(LocRemuneracao, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        ' A null inOperacao defaults to "+" and a null InValor defaults to a single space, so
        ' campo3 and campo4 never hold a database null.
        LocRemuneracao(UBound6(LocRemuneracao, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocRemuneracao(UBound6(LocRemuneracao, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        snpWk.MoveNext()
      End While
      ' After the last row, one more empty element is appended, so a loaded array always ends with
      ' a blank entry. An empty result set skips this padding.
      ReDim Preserve LocRemuneracao(UBound6(LocRemuneracao, 1) + 1)
    End If
    ' snpWk is shared by every block and must be closed before the next supCreateRecordset call
    ' reopens it with the next query.
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 10 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "RemuneracaoLiquida"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocRemuneracaoLiquida(UBound6(LocRemuneracaoLiquida, 1) + 1)
        LocRemuneracaoLiquida(UBound6(LocRemuneracaoLiquida, 1)).campo1 = snpWk("cdverba").Value
        LocRemuneracaoLiquida(UBound6(LocRemuneracaoLiquida, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocRemuneracaoLiquida(UBound6(LocRemuneracaoLiquida, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocRemuneracaoLiquida(UBound6(LocRemuneracaoLiquida, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocRemuneracaoLiquida(UBound6(LocRemuneracaoLiquida, 1) + 1)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 11 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "Pensao"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocPensao(UBound6(LocPensao, 1) + 1)
        LocPensao(UBound6(LocPensao, 1)).campo1 = snpWk("cdverba").Value
        LocPensao(UBound6(LocPensao, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocPensao(UBound6(LocPensao, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocPensao(UBound6(LocPensao, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocPensao(UBound6(LocPensao, 1) + 1)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 12 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "PensaoLiquida"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocPensaoLiquida(UBound6(LocPensaoLiquida, 1) + 1)
        LocPensaoLiquida(UBound6(LocPensaoLiquida, 1)).campo1 = snpWk("cdverba").Value
        LocPensaoLiquida(UBound6(LocPensaoLiquida, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocPensaoLiquida(UBound6(LocPensaoLiquida, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocPensaoLiquida(UBound6(LocPensaoLiquida, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocPensaoLiquida(UBound6(LocPensaoLiquida, 1) + 1)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 13 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "Aposentadoria"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocAposentadoria(UBound6(LocAposentadoria, 1) + 1)
        LocAposentadoria(UBound6(LocAposentadoria, 1)).campo1 = snpWk("cdverba").Value
        LocAposentadoria(UBound6(LocAposentadoria, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocAposentadoria(UBound6(LocAposentadoria, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocAposentadoria(UBound6(LocAposentadoria, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocAposentadoria(UBound6(LocAposentadoria, 1) + 1)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 14 "
    glbSQL = glbSQL & " ORDER BY cdVerba "
    ' In this block LocControle is set before the recordset is opened rather than after, unlike
    ' the other blocks. With no statement in between that reads it, the order makes no difference
    ' here.
    LocControle = "AposentadoriaLiquida"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocAposentadoriaLiquida(UBound6(LocAposentadoriaLiquida, 1) + 1)
        LocAposentadoriaLiquida(UBound6(LocAposentadoriaLiquida, 1)).campo1 = snpWk("cdverba").Value
        LocAposentadoriaLiquida(UBound6(LocAposentadoriaLiquida, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocAposentadoriaLiquida(UBound6(LocAposentadoriaLiquida, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocAposentadoriaLiquida(UBound6(LocAposentadoriaLiquida, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocAposentadoriaLiquida(UBound6(LocAposentadoriaLiquida, 1) + 1)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 15 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "Pessoal"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocPessoal(UBound6(LocPessoal, 1) + 1)
        LocPessoal(UBound6(LocPessoal, 1)).campo1 = snpWk("cdverba").Value
        LocPessoal(UBound6(LocPessoal, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocPessoal(UBound6(LocPessoal, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocPessoal(UBound6(LocPessoal, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
        '24.189 - 23/05/2018
        If IsNull(snpWk("inDecimo").Value) Then
          LocPessoal(UBound6(LocPessoal, 1)).campo5 = "N"
        Else
          ' campo5 becomes "S" only when inDecimo is non-null and Val of it is nonzero. Val reads
          ' a leading number, so "1" gives "S", while "0", a null or text such as "x" all give
          ' "N".
          If Val(snpWk("inDecimo").Value) = 0 Then
            LocPessoal(UBound6(LocPessoal, 1)).campo5 = "N"
          Else
            LocPessoal(UBound6(LocPessoal, 1)).campo5 = "S"
          End If
        End If

        ' During the loop the grid's row count tracks the array's upper bound, and the current row
        ' moves to the newest entry, so the grid grows with each record read.
        tgrPessoal.Rows = UBound6(LocPessoal, 1)
        tgrPessoal.RowIndex = UBound6(LocPessoal, 1)
        snpWk.MoveNext()
      End While
      ' The trailing blank element is added, and then Rows is set to the new upper bound. If the
      ' array started with an upper bound of 0, three records land at 1 to 3 and the blank at 4,
      ' so Rows becomes 4 and the blank shows as the grid's last line.
      ReDim Preserve LocPessoal(UBound6(LocPessoal, 1) + 1)
      tgrPessoal.Rows = UBound6(LocPessoal, 1)
      tgrPessoal.Refresh(0)

      ' After the refresh, the grid is positioned on its last line, which is the blank trailing
      ' entry.
      supTGPosicionaUltimaLinha(tgrPessoal)
    Else
      ' When no rows exist for this cdTipo, IncluiNovaLinha is called instead, with LocControle
      ' already naming this category, and then the grid is moved to its last line.
      Call IncluiNovaLinha()
      supTGPosicionaUltimaLinha(tgrPessoal)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 16 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "Patronal"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocPatronal(UBound6(LocPatronal, 1) + 1)
        LocPatronal(UBound6(LocPatronal, 1)).campo1 = snpWk("cdverba").Value
        LocPatronal(UBound6(LocPatronal, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocPatronal(UBound6(LocPatronal, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocPatronal(UBound6(LocPatronal, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)

        ' Follows the same grid handling as the Pessoal block: Rows and RowIndex follow the
        ' array's upper bound on each record read.
        tgrPatronal.Rows = UBound6(LocPatronal, 1)
        tgrPatronal.RowIndex = UBound6(LocPatronal, 1)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocPatronal(UBound6(LocPatronal, 1) + 1)
      tgrPatronal.Rows = UBound6(LocPatronal, 1)
      tgrPatronal.Refresh(0)

      supTGPosicionaUltimaLinha(tgrPatronal)
    Else
      ' With no patronal rows, a new line is added through IncluiNovaLinha while LocControle is
      ' "Patronal".
      Call IncluiNovaLinha()
      supTGPosicionaUltimaLinha(tgrPatronal)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 17 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "Beneficio"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocBeneficio(UBound6(LocBeneficio, 1) + 1)
        LocBeneficio(UBound6(LocBeneficio, 1)).campo1 = snpWk("cdverba").Value
        LocBeneficio(UBound6(LocBeneficio, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocBeneficio(UBound6(LocBeneficio, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocBeneficio(UBound6(LocBeneficio, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)

        ' Sizes the benefit grid row by row from the array's upper bound, as the earlier grids do.
        tgrBeneficio.Rows = UBound6(LocBeneficio, 1)
        tgrBeneficio.RowIndex = UBound6(LocBeneficio, 1)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocBeneficio(UBound6(LocBeneficio, 1) + 1)
      tgrBeneficio.Rows = UBound6(LocBeneficio, 1)
      tgrBeneficio.Refresh(0)

      supTGPosicionaUltimaLinha(tgrBeneficio)
    Else
      Call IncluiNovaLinha()
      supTGPosicionaUltimaLinha(tgrBeneficio)
    End If
    snpWk.Close()

    glbSQL = "SELECT * FROM FuPrVerbas"
    glbSQL = glbSQL & " where cdTipo = 18 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, trwForwardOnly, glbPlataforma, snpWk) Then
      Exit Sub
    End If

    LocControle = "Amortizacao"
    If Not snpWk.EOF Then
      While Not snpWk.EOF
        ReDim Preserve LocAmortizacao(UBound6(LocAmortizacao, 1) + 1)
        LocAmortizacao(UBound6(LocAmortizacao, 1)).campo1 = snpWk("cdverba").Value
        LocAmortizacao(UBound6(LocAmortizacao, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
        LocAmortizacao(UBound6(LocAmortizacao, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
        LocAmortizacao(UBound6(LocAmortizacao, 1)).campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)

        ' The amortization grid control is named trgAmortizacao, not tgr, and it is sized the same
        ' way as the other grids.
        trgAmortizacao.Rows = UBound6(LocAmortizacao, 1)
        trgAmortizacao.RowIndex = UBound6(LocAmortizacao, 1)
        snpWk.MoveNext()
      End While
      ReDim Preserve LocAmortizacao(UBound6(LocAmortizacao, 1) + 1)
      trgAmortizacao.Rows = UBound6(LocAmortizacao, 1)
      trgAmortizacao.Refresh(0)

      supTGPosicionaUltimaLinha(trgAmortizacao)
    Else
      ' With no amortization rows, IncluiNovaLinha runs while LocControle is "Amortizacao".
      Call IncluiNovaLinha()
      supTGPosicionaUltimaLinha(trgAmortizacao)
    End If
    snpWk.Close()

    ' These three options are selected only after all ten categories have loaded, because any
    ' failed query exits before this point.
    optRemBruto.Value = True
    optApoBruto.Value = True
    optPenBruto.Value = True

  End Sub

End Class
