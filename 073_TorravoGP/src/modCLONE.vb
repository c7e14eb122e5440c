' Builds a 30-character key for each person from birth date, name and mother's name, stores it in
' the PESSOA column cdClone, and finds other people who share a key. CriaClone adds that column
' and its index, which the other routines query and update. MontaChavePessoaClone writes into the
' shared glbChaveClonePessoa. AtualizaPessoaClone then saves that value, and VerificaPessoa
' searches with it, so the buffer must hold the right key before either runs.
Imports SULibrary
Imports VBLibrary

Module modCLONE

    ''' <summary>
    ''' Shared fixed-length key buffer. MontaChavePessoaClone or VerificaClone fill it, and
    ''' AtualizaPessoaClone and VerificaPessoa read it.
    ''' </summary>
    Public glbChaveClonePessoa As New VBLibrary.VB6FixedString(30)
    'Sub para criar o campo clone.
    Public Sub CriaClone()

        'Criando o campo
        If SULibrary.modSUSQL.glbPlataforma = 1 Then 'Access
            ' Platform 1 takes the Access column syntax. Any other value takes the SQL Server
            ' form, where the column allows nulls.
            glbSQL = "ALTER TABLE PESSOA ADD COLUMN cdClone TEXT (30)"
        Else ' sql server
            glbSQL = "ALTER TABLE PESSOA ADD cdClone VARCHAR (30) NULL"
        End If

        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenExecuteOnly, SULibrary.modSUSQL.glbPlataforma)


        'Criando o indice
        glbSQL = "CREATE INDEX ClonePESSOA ON PESSOA (cdClone)"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenExecuteOnly, SULibrary.modSUSQL.glbPlataforma)

    End Sub
    Public Sub AtualizaPessoaClone()

        Dim rsPessoa As VBLibrary.DAORecordset

        glbSQL = "SELECT * FROM Pessoa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, rsPessoa) Then
            Exit Sub
        End If

        Do While Not rsPessoa.EOF
            Call InstanciaProgressoCria("Aguarde...", 0, False, rsPessoa.Field("nmPessoa").Value, "", "", "", False)
            ' Fills glbChaveClonePessoa for this row before the UPDATE below reads it.
            MontaChavePessoaClone(rsPessoa.Field("DtNascimento").Value, rsPessoa.Field("nmPessoa").Value, rsPessoa.Field("NmMae").Value)

            glbSQL = "UPDATE Pessoa SET "
            ' The key is wrapped in Chr(34), so any double quotes in it go through supDuplicaAspas
            ' first.
            glbSQL = glbSQL & " cdClone = " & Chr(34) & modSULIB.supDuplicaAspas(glbChaveClonePessoa.Value) & Chr(34)
            glbSQL = glbSQL & " Where cdPessoa = " & rsPessoa.Field("cdpessoa").Value

            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenExecuteOnly, SULibrary.modSUSQL.glbPlataforma)

            rsPessoa.MoveNext()
        Loop

        rsPessoa.Close()


    End Sub
    ''' <summary>
    ''' Key layout: positions 1-8 hold the birth date as ddmmyyyy, 9-15 the name's word initials,
    ''' 16-19 a four-digit name sum, 20-26 the mother's initials and 27-30 her sum. Unused positions
    ''' stay as spaces.
    ''' </summary>
    Public Sub MontaChavePessoaClone(ByVal PData As Object, ByVal PNome As Object, ByVal PMae As Object)

        Dim X As Short
        Dim F As Short
        Dim spaco As Short
        Dim P As Double
        Dim hachura As Short

        X = 0
        hachura = -1

        'Inicializando a chave
        glbChaveClonePessoa.Value = Space(30)

        ' Name initials start at position 9. The F < 16 test caps them at seven, and later
        ' initials are skipped.
        F = 9

        Mid$(glbChaveClonePessoa.Value, 1, 8) = VB6Methods.Format6(PData, "ddmmyyyy", 0, 0)

        PNome = Trim(UCase(PNome))

        PMae = Trim(UCase(PMae))

        ' The outer pass writes the character at X as an initial. The inner pass runs to the next
        ' space, advances F and returns with X just before the next word's first letter.
        Do While True

            X = X + 1

            If X > VB6Methods.Len6(PNome) Then Exit Do

            If F < 16 Then Mid$(glbChaveClonePessoa.Value, F, 1) = Mid(PNome, X, 1)

            hachura = False

            Do While True

                X = X + 1

                If X > VB6Methods.Len6(PNome) Then Exit Do

                If Mid(PNome, X, 1) = " " Then

                    spaco = X

                    ' Only the first space of a run advances F, so several spaces between words
                    ' count as one gap.
                    If Not hachura Then
                        F = F + 1
                        hachura = True
                    End If
                    If X + 1 > VB6Methods.Len6(PNome) Then Exit Do
                    If Not Mid(PNome, X + 1, 1) = " " Then
                        Exit Do
                    End If
                End If
            Loop
        Loop

        ' Sums the ASCII codes of the first word and the word after the last space, stopping at a
        ' space or dot. For "JOAO DA SILVA": JOAO gives 297, SILVA gives 383, total 680, written
        ' as "0680" after initials "JDS".
        P = 0
        For X = 1 To VB6Methods.Len6(PNome)
            If Mid(PNome, X, 1) = " " Then Exit For
            P = P + Asc(Mid(PNome, X, 1))
        Next

        ' spaco holds the position of the last space seen. With a one-word name it stays 0, and
        ' this loop sums the first word a second time.
        For X = spaco + 1 To VB6Methods.Len6(PNome)
            If Mid(PNome, X, 1) = " " Or Mid(PNome, X, 1) = "." Then Exit For
            P = P + Asc(Mid(PNome, X, 1))
        Next

        ' Mid$ writes only four characters, so a sum above 9999 keeps just its first four digits.
        Mid$(glbChaveClonePessoa.Value, 16, 4) = VB6Methods.Format6(P, "0000", 0, 0)

        'Pegando a Mãe

        F = 20
        ' Mother's initials go to positions 20-26 and her sum to 27-30, by the same steps as the
        ' name.
        X = 0
        hachura = -1

        Do While True

            X = X + 1

            If X > VB6Methods.Len6(PMae) Then Exit Do

            If F < 27 Then Mid$(glbChaveClonePessoa.Value, F, 1) = Mid(PMae, X, 1)

            hachura = False

            Do While True

                X = X + 1

                If X > VB6Methods.Len6(PMae) Then Exit Do

                If Mid(PMae, X, 1) = " " Then

                    spaco = X

                    If Not hachura Then
                        F = F + 1
                        hachura = True
                    End If
                    If X + 1 > VB6Methods.Len6(PMae) Then Exit Do
                    If Not Mid(PMae, X + 1, 1) = " " Then
                        Exit Do
                    End If
                End If
            Loop
        Loop

        P = 0
        For X = 1 To VB6Methods.Len6(PMae)
            If Mid(PMae, X, 1) = " " Then Exit For
            P = P + Asc(Mid(PMae, X, 1))
        Next

        For X = spaco + 1 To VB6Methods.Len6(PMae)
            If Mid(PMae, X, 1) = " " Or Mid(PMae, X, 1) = "." Then Exit For
            P = P + Asc(Mid(PMae, X, 1))
        Next

        Mid$(glbChaveClonePessoa.Value, 27, 4) = VB6Methods.Format6(P, "0000", 0, 0)


    End Sub
    Public Sub VerificaClone()

        Dim rsPessoa As VBLibrary.DAORecordset

        glbSQL = "SELECT * FROM Pessoa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, rsPessoa) Then
            Exit Sub
        End If

        Do While Not rsPessoa.EOF

            ' Loads this row's stored key into the shared buffer that VerificaPessoa searches
            ' with.
            glbChaveClonePessoa.Value = rsPessoa.Field("cdClone").Value

            Call VerificaPessoa(rsPessoa.Field("cdpessoa").Value)

            rsPessoa.MoveNext()
        Loop

        rsPessoa.Close()


    End Sub
    ''' <summary>
    ''' Returns True when another row, with a different cdPessoa, has the same cdClone as
    ''' glbChaveClonePessoa. Returns False when there is no match or the query fails.
    ''' </summary>
    Public Function VerificaPessoa(ByVal PPessoa As Object) As Short

        Dim rsPessoa As VBLibrary.DAORecordset

        VerificaPessoa = False

        ' Single quotes in the key are doubled to keep the SQL literal intact.
        glbSQL = "SELECT * FROM Pessoa where cdClone ='" & Replace(glbChaveClonePessoa.Value, "'", "''") & "'"
        glbSQL = glbSQL & " and cdPessoa <>" & PPessoa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, rsPessoa) Then
            Exit Function
        End If

        If Not rsPessoa.EOF Then
            VerificaPessoa = True
        End If

        rsPessoa.Close()


    End Function

End Module
