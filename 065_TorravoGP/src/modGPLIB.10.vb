' Builds a condensed bank-account history for one contract. The HistoricoBancario rows for one
' cdMatricula and sqContrato are copied into the table named by PTabela. That table then keeps
' only the rows where a beneficiary's bank account changes, each with a dtEntrada/dtSaida range.
' All SQL goes through glbSQL to supCreateRecordset, and single-row lookups are read back from
' glbSnapShot. Two passes run over the same table: the first collapses repeated accounts and the
' second fills the end dates.
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPLIB
   ''' <summary>
   ''' Returns True only when both passes finish. A failed SELECT INTO, read, DELETE or INSERT stops
   ''' the function with the result False, leaving the table in whatever state it reached. PMat and
   ''' pSq are concatenated unquoted into the SQL, so they must be valid numeric literals.
   ''' </summary>
   Private Function SubGeraHistBancarioSintetico(ByVal PMat As String, ByVal pSq As String, PTabela As String) As Boolean
      Dim rs As DAORecordset = Nothing
      Dim Controle As String = ""

      SubGeraHistBancarioSintetico = False
      ' SELECT INTO creates PTabela from the filtered rows, so this step needs a table name that
      ' does not already exist.
      glbSQL = "Select * "
      glbSQL = glbSQL & " into " & PTabela
      glbSQL = glbSQL & " from HistoricoBancario"
      glbSQL = glbSQL & " where cdMatricula = " & PMat
      glbSQL = glbSQL & " and sqContrato =" & pSq
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
         Exit Function
      Else
         Controle = ""
         ' The results of both ALTER statements that add the date columns are ignored, so a
         ' failure here does not stop the function.
         glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtEntrada DateTime"
         If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
         End If
         glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtSaida DateTime"
         If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
         End If
         ' Rows are sorted by pension type, beneficiary and date, so consecutive rows with
         ' identical account data sit next to each other for the comparison in the loop below.
         glbSQL = "select * from " & PTabela
         glbSQL = glbSQL & " order by  tpPensao, cdBeneficiario, DtHistorico, nrbancocc, nragenciacc, nrcontacorrente, DgContaCorrente, TpContaCC"
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
            Exit Function
         Else
            ' The table is emptied so that the loop can write back only the rows it keeps, taking
            ' their values from rs.
            glbSQL = "DELETE from " & PTabela
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
               Exit Function
            Else
               ' The primary key on matricula, contract, date, pension type and beneficiary is
               ' added while the table is empty, and its result is ignored.
               glbSQL = "ALTER TABLE " & PTabela & " WITH NOCHECK ADD"
               glbSQL = glbSQL & " CONSTRAINT IDX" & PTabela & " PRIMARY KEY CLUSTERED"
               glbSQL = glbSQL & " (cdMatricula,sqContrato,DtHistorico,tpPensao, cdBeneficiario) ON [PRIMARY]"
               If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
               End If
               If Not rs.EOF Then
                  While Not rs.EOF
                     ' Controle holds the account key of the last row written. A row is written
                     ' when its pension type, beneficiary, bank, agency, trimmed account number,
                     ' trimmed digit or account type differ from that key. For example, rows dated
                     ' January, March and June with accounts A, A and B for one beneficiary write
                     ' only the January and June rows.
                     If Controle = "" _
                     Or Controle <> (rs![tpPensao].Value & rs![cdBeneficiario].Value & rs![nrbancocc].Value & rs![nragenciacc].Value & Trim(rs![NrContaCorrente].Value) & Trim(rs![dgContaCorrente].Value) & rs![tpContaCC].Value) Then
                        ' Both branches build the same INSERT; only the first row also fetches
                        ' dtAdmissao into glbItemSelect.
                        If Controle = "" Then
                           glbItemSelect = BuscaInformacaoFuncionario(rs![cdMatricula].Value, rs![Sqcontrato].Value, "dtAdmissao")
                           glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,tpPensao,cdBeneficiario,dthistorico, nrbancocc, nragenciacc, TpContaCC, nrcontacorrente, DgContaCorrente, dtEntrada,dtSaida)"
                           glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                           ' Dates are written as #mm/dd/yyyy# literals.
                           glbSQL = glbSQL & rs![tpPensao].Value & "," & rs![cdBeneficiario].Value & " ,#" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "# ,"
                           glbSQL = glbSQL & rs![nrbancocc].Value & "," & rs![nragenciacc].Value & " ," & rs![tpContaCC].Value & " ,"
                           ' The account number and digit are the only text values; they are
                           ' wrapped in double quotes, with embedded quotes doubled by
                           ' supDuplicaAspas.
                           glbSQL = glbSQL & """" & supDuplicaAspas(rs![NrContaCorrente].Value) & """ ,""" & supDuplicaAspas(rs![dgContaCorrente].Value) & """ ,"
                           ' dtEntrada repeats the row's own DtHistorico, and dtSaida starts as
                           ' Null until the second pass fills it.
                           glbSQL = glbSQL & "#" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "#, Null"
                           glbSQL = glbSQL & " )"
                           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then '' nao conseguiu inserir dessa forma
                              Exit Function
                           End If
                        Else
                           glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,tpPensao,cdBeneficiario,dthistorico, nrbancocc, nragenciacc, TpContaCC, nrcontacorrente, DgContaCorrente, dtEntrada,dtSaida)"
                           glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                           glbSQL = glbSQL & rs![tpPensao].Value & "," & rs![cdBeneficiario].Value & " ,#" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "# ,"
                           glbSQL = glbSQL & rs![nrbancocc].Value & "," & rs![nragenciacc].Value & " ," & rs![tpContaCC].Value & " ,"
                           glbSQL = glbSQL & """" & supDuplicaAspas(rs![NrContaCorrente].Value) & """ ,""" & supDuplicaAspas(rs![dgContaCorrente].Value) & """ ,"
                           glbSQL = glbSQL & "#" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "#, Null"
                           glbSQL = glbSQL & " )"
                           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then '' nao conseguiu inserir dessa forma
                              Exit Function
                           End If
                        End If
                        ' The key is refreshed only after a row has been inserted successfully.
                        Controle = rs![tpPensao].Value & rs![cdBeneficiario].Value & rs![nrbancocc].Value & rs![nragenciacc].Value & Trim(rs![NrContaCorrente].Value) & Trim(rs![dgContaCorrente].Value) & rs![tpContaCC].Value
                     End If
                     rs.MoveNext()
                  End While
               End If
               rs.Close()
               Controle = ""
               ' The second pass reopens the reduced table sorted by beneficiary and date, with
               ' one row per account period.
               glbSQL = "select * from " & PTabela
               glbSQL = glbSQL & " order by tpPensao, cdBeneficiario, DtHistorico"
               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                  Exit Function
               Else
                  If Not rs.EOF Then
                     While Not rs.EOF
                        ' Controle now holds only pension type and beneficiary. It is set only
                        ' once a beneficiary's final row is handled, so every earlier row of that
                        ' beneficiary passes this test.
                        If Controle = "" _
                        Or Controle <> rs![tpPensao].Value & rs![cdBeneficiario].Value Then
                           ' Looks for any DtHistorico later than the current row for the same
                           ' beneficiary; finding one means another account period follows.
                           glbSQL = " select top 1 DtHistorico from " & PTabela
                           glbSQL = glbSQL & " WHERE cdmatricula = " & rs![cdMatricula].Value
                           glbSQL = glbSQL & "   and sqcontrato = " & rs![Sqcontrato].Value
                           glbSQL = glbSQL & "   and tpPensao = " & rs![tpPensao].Value
                           glbSQL = glbSQL & "   and cdBeneficiario = " & rs![cdBeneficiario].Value
                           glbSQL = glbSQL & "   and DtHistorico > #" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "#"
                           If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                              Exit Function
                           Else
                              If Not glbSnapShot.EOF Then
                                 ' The current period ends the day before the later date found; a
                                 ' later date of March 1 gives a dtSaida on the last day of
                                 ' February. The UPDATE matches the row by its key fields and
                                 ' exact date.
                                 glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(DateAdd6("d", -1, glbSnapShot![dtHistorico].Value), "mm/dd/yyyy", 0, 0) & "#"
                                 glbSQL = glbSQL & " WHERE cdmatricula = " & rs![cdMatricula].Value
                                 glbSQL = glbSQL & "   and sqcontrato = " & rs![Sqcontrato].Value
                                 glbSQL = glbSQL & "   and tpPensao = " & rs![tpPensao].Value
                                 glbSQL = glbSQL & "   and cdBeneficiario = " & rs![cdBeneficiario].Value
                                 glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "#"
                                 If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                 End If
                              Else
                                 ' With no later period, the period ends at the contract's
                                 ' dtRescisao when that lookup returns a valid date.
                                 glbItemSelect = BuscaInformacaoFuncionario(rs![cdMatricula].Value, rs![Sqcontrato].Value, "dtRescisao")
                                 If IsDate6(glbItemSelect) Then
                                    glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " WHERE cdmatricula = " & rs![cdMatricula].Value
                                    glbSQL = glbSQL & "   and sqcontrato = " & rs![Sqcontrato].Value
                                    glbSQL = glbSQL & "   and tpPensao = " & rs![tpPensao].Value
                                    glbSQL = glbSQL & "   and cdBeneficiario = " & rs![cdBeneficiario].Value
                                    glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "#"
                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    End If
                                 Else
                                    ' Otherwise dtSaida is set to Null, which leaves the last
                                    ' period open.
                                    glbSQL = "UPDATE " & PTabela & " set dtSaida = Null"
                                    glbSQL = glbSQL & " WHERE cdmatricula = " & rs![cdMatricula].Value
                                    glbSQL = glbSQL & "   and sqcontrato = " & rs![Sqcontrato].Value
                                    glbSQL = glbSQL & "   and tpPensao = " & rs![tpPensao].Value
                                    glbSQL = glbSQL & "   and cdBeneficiario = " & rs![cdBeneficiario].Value
                                    glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs![dtHistorico].Value, "mm/dd/yyyy", 0, 0) & "#"
                                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    End If
                                 End If
                                 ' Marks this beneficiary as finished once its last period has
                                 ' been handled.
                                 Controle = rs![tpPensao].Value & rs![cdBeneficiario].Value
                              End If
                           End If
                           ' The lookup's glbSnapShot is closed whichever branch ran.
                           glbSnapShot.Close()
                        End If
                        rs.MoveNext()
                     End While
                  End If
                  rs.Close()
                  ' True is set only here, after both passes have run; failed UPDATE statements do
                  ' not change it.
                  SubGeraHistBancarioSintetico = True
               End If
            End If
         End If
      End If
   End Function
End Module
