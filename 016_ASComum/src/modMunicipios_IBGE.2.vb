' Builds, for the state code "RO", one text batch of INSERT statements that add 52 municipality
' rows to MUNICIPIO_IBGE, leaving the result in the shared variable glbSQL. Nothing here opens a
' connection or runs SQL, so the caller must read glbSQL after this routine returns and before
' anything else overwrites it. The state key is looked up once into the shared glfCdUF and reused
' in every row, while the country key comes from funRetornaPais on each row. The routine is
' Private, so only code inside the partial module modMunicipios_IBGE can start this build.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports SULibrary

Partial Module modMunicipios_IBGE

    ''' <summary>
    ''' Builds the Rondônia batch by repeated concatenation. Each line takes the current glbSQL,
    ''' appends a carriage return, and then appends one full INSERT, so every statement in the
    ''' finished text begins on its own line. Rows must not be reordered across the reset below, and
    ''' any added row must follow the same pattern so that the CD_UF and CD_PAIS columns stay
    ''' consistent.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_RO()

        ' Clears the shared state key first, so a value left by an earlier call for another state
        ' cannot carry into these rows.
        glfCdUF = 0
        ' Every row below reads glfCdUF, so this lookup must stay ahead of the first INSERT.
        ' Whatever funRetornaUF returns for "RO" is written into CD_UF unquoted in all 52
        ' statements, so it must be a value whose text form the database accepts as that column's
        ' value.
        glfCdUF = funRetornaUF("RO")

        ' Resetting to Nothing makes this batch start empty instead of extending text from a
        ' previous build. Because Nothing concatenates as an empty string, the finished text
        ' starts with a carriage return before the first INSERT.
        glbSQL = Nothing

        ' Because & binds more loosely than +, this evaluates as (glbSQL + vbCr) & "INSERT …". For
        ' this row the appended text is a carriage return followed by INSERT INTO MUNICIPIO_IBGE
        ' (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1100015,'Alta Floresta D Oeste',p,u), where
        ' p is funRetornaPais() and u is glfCdUF. The numbers are emitted bare, and only the name
        ' is quoted.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100015 & "," & "'" & "Alta Floresta D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each name goes between single quotes with no escaping. A name that itself contained a
        ' single quote would end the literal early, which is why names of the "D Oeste" kind are
        ' written without an apostrophe.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100023 & "," & "'" & "Ariquemes" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100031 & "," & "'" & "Cabixi" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100049 & "," & "'" & "Cacoal" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100056 & "," & "'" & "Cerejeiras" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100064 & "," & "'" & "Colorado do Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100072 & "," & "'" & "Corumbiara" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100080 & "," & "'" & "Costa Marques" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' Accented characters such as "ã" are written into the SQL text unchanged, so the
        ' connection and the NM_MUNICIPIO column must both accept these characters for the stored
        ' names to match.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100098 & "," & "'" & "Espigão D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100106 & "," & "'" & "Guajará-Mirim" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100114 & "," & "'" & "Jaru" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100122 & "," & "'" & "Ji-Paraná" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100130 & "," & "'" & "Machadinho D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100148 & "," & "'" & "Nova Brasilândia D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100155 & "," & "'" & "Ouro Preto do Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100189 & "," & "'" & "Pimenta Bueno" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' PKID values appear in ascending order and none repeats, so the batch inserts each key
        ' once. The whole list therefore cannot be run a second time against a table that already
        ' holds these keys if PKID has to be unique.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100205 & "," & "'" & "Porto Velho" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100254 & "," & "'" & "Presidente Médici" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100262 & "," & "'" & "Rio Crespo" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100288 & "," & "'" & "Rolim de Moura" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100296 & "," & "'" & "Santa Luzia D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100304 & "," & "'" & "Vilhena" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' funRetornaPais() is called again on every line rather than once like the state key. A
        ' result that changed between calls would give rows in the same batch different CD_PAIS
        ' values.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100320 & "," & "'" & "São Miguel do Guaporé" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100338 & "," & "'" & "Nova Mamoré" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100346 & "," & "'" & "Alvorada D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100379 & "," & "'" & "Alto Alegre dos Parecis" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100403 & "," & "'" & "Alto Paraíso" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100452 & "," & "'" & "Buritis" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100502 & "," & "'" & "Novo Horizonte do Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100601 & "," & "'" & "Cacaulândia" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100700 & "," & "'" & "Campo Novo de Rondônia" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100809 & "," & "'" & "Candeias do Jamari" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100908 & "," & "'" & "Castanheiras" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100924 & "," & "'" & "Chupinguaia" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1100940 & "," & "'" & "Cujubim" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' Multi-word names such as this one go into the single-quoted literal with their spaces
        ' intact, so only the quote character, not spacing or length, limits what a name may
        ' contain here.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101005 & "," & "'" & "Governador Jorge Teixeira" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101104 & "," & "'" & "Itapuã do Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101203 & "," & "'" & "Ministro Andreazza" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101302 & "," & "'" & "Mirante da Serra" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101401 & "," & "'" & "Monte Negro" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' Rows are only appended and never removed, so each added row lengthens glbSQL by one
        ' line. Because the text is rebuilt by copying on each step, the cost of building it grows
        ' with the number of rows.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101435 & "," & "'" & "Nova União" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101450 & "," & "'" & "Parecis" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101468 & "," & "'" & "Pimenteiras do Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101476 & "," & "'" & "Primavera de Rondônia" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101484 & "," & "'" & "São Felipe D Oeste" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101492 & "," & "'" & "São Francisco do Guaporé" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101500 & "," & "'" & "Seringueiras" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101559 & "," & "'" & "Teixeirópolis" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101609 & "," & "'" & "Theobroma" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101708 & "," & "'" & "Urupá" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101757 & "," & "'" & "Vale do Anari" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last row appended, and glbSQL now holds all 52 statements separated by
        ' carriage returns. Whatever runs them must split on, or accept, that separator, since no
        ' semicolons are placed between statements.
        glbSQL = glbSQL + vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (" & 1101807 & "," & "'" & "Vale do Paraíso" & "'" & "," & funRetornaPais() & "," & glfCdUF & ")"

    End Sub

End Module
