' Builds, for one employee contract, a working table named by the caller that holds its
' union-history rows with an entry and exit date on each. The table is created by copying
' HistoricoSindicato, widened with dtEntrada and dtSaida, emptied and refilled from a recordset
' read beforehand, and then each row's exit date is filled in a second pass. Every statement is
' built in the shared glbSQL string and run through supCreateRecordset against the company
' database. A lookup run without its own recordset is read back through glbSnapShot.
Option Compare Text

Imports VB = Microsoft.VisualBasic


Imports SUControls.Funcoes
Imports GP

Imports Torravo.GP.Util
Imports GP.BaseDados
Imports GP.BaseDados.RegrasNegocio
Imports GP.BaseDados.Acesso
Imports GP.Toast
Imports GP.Historico
Imports GP.Componentes
Imports GP.Calculo
Imports GP.Dominio
Imports System.Drawing.Design
Imports GP.BaseDados.Arquivos

Imports GARMETIX.eSocial.Model.S1000
Imports GARMETIX.eSocial.Model.S1020
Imports GARMETIX.eSocial.Model.S1030
Imports GARMETIX.eSocial.Model.S1035
Imports GARMETIX.eSocial.Model.S1040
Imports GARMETIX.eSocial.Model.S1200
Imports GARMETIX.eSocial.Model.S1202
Imports GARMETIX.eSocial.Model.S1207

Imports GARMETIX.eSocial.eSocialFila

Imports SULibrary
Imports VBLibrary


Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns True only when both passes finish. A failure in the copy, a read, the delete, an
    ''' insert or a lookup exits early with False and leaves the table as far as it got. PMat and
    ''' pSq are concatenated unquoted, so they must be numeric text.
    ''' </summary>
    Public Function SubGeraHistSindicatoSintetico(PMat As [String], pSq As [String], PTabela As [String]) As Boolean
        Dim rsHistorico As DAORecordset = Nothing

        SubGeraHistSindicatoSintetico = False

        glbSQL = "Select * "
        glbSQL = glbSQL & " into " & PTabela
        glbSQL = glbSQL & " from HistoricoSindicato"
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato =" & pSq
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
            Exit Function
        End If

        'inclusao da data entrada na tabela historicoSindicato
        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtEntrada DateTime"
        ' The result is ignored here and for dtSaida below. A column that was not added only shows
        ' up later, when the INSERT that names it fails.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma)

        'inclusao da data saida na tabela historicoSindicato
        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtSaida DateTime"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma)


        'Seleciona dados na tabela histórica de sindicato
        glbSQL = "select * from " & PTabela
        glbSQL = glbSQL & " order by AnoPagto, CdSindicato"
        ' Opened before the DELETE, this recordset carries the rows to be reinserted. The sort by
        ' AnoPagto then CdSindicato sets the insert order.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_DYNASET, glbPlataforma, rsHistorico) Then
            Exit Function
        End If


        'apaga todos registros da tabela historicoSindicato incluídos pelo sistema - congênere
        glbSQL = "DELETE from " & PTabela
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
            Exit Function
        End If

        ' The key covers cdMatricula, sqContrato and AnoPagto but not cdSindicato, and a failure
        ' to add it is tolerated. When it is in place, a second row with the same AnoPagto fails
        ' to insert and the function returns False.
        glbSQL = "ALTER TABLE " & PTabela & " WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT IDX" & PTabela & " PRIMARY KEY CLUSTERED"
        glbSQL = glbSQL & " (cdMatricula,sqContrato,AnoPagto) ON [PRIMARY]"

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
            'caso não efetue update por problema em dado da tabela
        End If


        'insere registros na tabela historicoSindicato
        If Not rsHistorico.EOF Then
            Do While Not rsHistorico.EOF
                glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,cdSindicato,AnoPagto,Valor,dtEntrada,dtSaida)"
                glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                ' Dates are written as #mm/dd/yyyy# literals, month first. dtEntrada repeats
                ' AnoPagto and dtSaida starts Null.
                glbSQL = glbSQL & rsHistorico![cdSindicato].Value & " ,#" & VB6Methods.Format6(rsHistorico![AnoPagto].Value, "mm/dd/yyyy", 0, 0) & "# ,"

                ' Valor passes through supConverteNumeroFormatoAmericano before it goes into the
                ' VALUES list.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(rsHistorico![Valor].Value) & " ,"
                glbSQL = glbSQL & "#" & VB6Methods.Format6(rsHistorico![AnoPagto].Value, "mm/dd/yyyy", 0, 0) & "#, Null"
                glbSQL = glbSQL & " )"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
                    Exit Function
                End If
                rsHistorico.MoveNext()
            Loop
        End If
        rsHistorico.Close()


        'Atualiza data de saída das informações do sindicato na tabela histórica de sindicatos
        glbSQL = "select * from " & PTabela
        ' This pass reopens the rebuilt table sorted by union, then date, and gives each row an
        ' exit date.
        glbSQL = glbSQL & " order by cdSindicato, AnoPagto"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_DYNASET, glbPlataforma, rsHistorico) Then
            Exit Function
        End If

        If Not rsHistorico.EOF Then
            Do While Not rsHistorico.EOF
                'procura o próximo registro do item histórico
                glbSQL = " select top 1 AnoPagto from " & PTabela
                glbSQL = glbSQL & " WHERE cdmatricula = " & rsHistorico![cdMatricula].Value
                glbSQL = glbSQL & "   and sqcontrato = " & rsHistorico![Sqcontrato].Value

                ' The search covers every union of the contract, not only the current cdSindicato,
                ' so a change of union also ends the previous entry.
                glbSQL = glbSQL & "   and AnoPagto > #" & VB6Methods.Format6(rsHistorico![AnoPagto].Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_DYNASET, glbPlataforma) Then
                    Exit Function
                End If

                ' With no row given, supCreateRecordset leaves this lookup's result in
                ' glbSnapShot.
                If Not glbSnapShot.EOF Then
                    ' The exit date is the day before the later entry. For example, a later
                    ' AnoPagto of 03/01/2020 gives dtSaida = 02/29/2020.
                    glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbSnapShot![AnoPagto].Value), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " WHERE cdmatricula = " & rsHistorico![cdMatricula].Value
                    glbSQL = glbSQL & "   and sqcontrato = " & rsHistorico![Sqcontrato].Value
                    ' Matching on cdSindicato as well as the key fields targets only the current
                    ' row.
                    glbSQL = glbSQL & "   and cdSindicato = " & rsHistorico![cdSindicato].Value
                    glbSQL = glbSQL & "   and AnoPagto =  #" & VB6Methods.Format6(rsHistorico![AnoPagto].Value, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
                        'Deixar vaziu, posso ter o erro de violação de PK
                    End If
                Else
                    'Atualiza data saída com valor recisão do funcionário
                    glbItemSelect = BuscaInformacaoFuncionario(rsHistorico![cdMatricula].Value, rsHistorico![Sqcontrato].Value, "dtRescisao")

                    ' A contract with no date-like dtRescisao, such as an active one, falls to the
                    ' else branch and keeps dtSaida Null.
                    If VB6Methods.IsDate6(glbItemSelect) Then
                        glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & VB6Methods.Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " WHERE cdmatricula = " & rsHistorico![cdMatricula].Value
                        glbSQL = glbSQL & "   and sqcontrato = " & rsHistorico![Sqcontrato].Value
                        glbSQL = glbSQL & "   and cdSindicato = " & rsHistorico![cdSindicato].Value
                        glbSQL = glbSQL & "   and AnoPagto =  #" & VB6Methods.Format6(rsHistorico![AnoPagto].Value, "mm/dd/yyyy", 0, 0) & "#"

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
                            'Deixar vaziu, posso ter o erro de violação de PK
                        End If
                    Else
                        'Zera data saída
                        glbSQL = "UPDATE " & PTabela & " set dtSaida = Null"
                        glbSQL = glbSQL & " WHERE cdmatricula = " & rsHistorico![cdMatricula].Value
                        glbSQL = glbSQL & "   and sqcontrato = " & rsHistorico![Sqcontrato].Value
                        glbSQL = glbSQL & "   and cdSindicato = " & rsHistorico![cdSindicato].Value
                        glbSQL = glbSQL & "   and AnoPagto =  #" & VB6Methods.Format6(rsHistorico![AnoPagto].Value, "mm/dd/yyyy", 0, 0) & "#"

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.R_RECORDSET, glbPlataforma) Then
                            'Deixar vaziu, posso ter o erro de violação de PK
                        End If
                    End If
                End If
                ' Closed on every iteration because the next lookup reopens glbSnapShot.
                glbSnapShot.Close()

                rsHistorico.MoveNext()
            Loop
        End If
        rsHistorico.Close()

        ' Reached only when every mandatory step succeeded. Failed UPDATEs of dtSaida do not stop
        ' the run, so a row can keep a Null exit date.
        SubGeraHistSindicatoSintetico = True

    End Function

End Module
