"""T-SQL statements that sqlglot (10.x) does not read, rewritten for PostgreSQL, for the SQL
Server stand-in's translation (traducao.py): MERGE; DELETE and UPDATE with TOP (n), an OUTPUT
clause (also OUTPUT ... INTO a table) or their target named by its alias (DELETE A FROM T A);
INSERT with OUTPUT; a DELETE from a common table expression; and the DDL of indexes, columns,
constraints and schemas (CREATE INDEX ... INCLUDE/WHERE, DROP INDEX, ALTER COLUMN, ADD/DROP
CONSTRAINT, CREATE TABLE with bracketed types, REBUILD WITH (IGNORE_DUP_KEY = ON), ...). Each works on the statement's tokens
(traducao.fichas) after traducao's text rules (hints, TOP (n), IDENTITY, ...).
"""
import re

import traducao

TIPOS_PG = {'int': 'integer', 'integer': 'integer', 'bigint': 'bigint', 'smallint': 'smallint', 'tinyint': 'smallint',
            'bit': 'boolean', 'datetime': 'timestamp', 'smalldatetime': 'timestamp', 'datetime2': 'timestamp',
            'date': 'date', 'time': 'time', 'float': 'double precision', 'real': 'real', 'money': 'decimal(19, 4)',
            'smallmoney': 'decimal(19, 4)', 'uniqueidentifier': 'uuid', 'image': 'bytea', 'varbinary': 'bytea',
            'binary': 'bytea', 'text': 'text', 'ntext': 'text', 'nvarchar': 'varchar', 'varchar': 'varchar',
            'nchar': 'char', 'char': 'char', 'decimal': 'decimal', 'numeric': 'numeric', 'xml': 'xml'}
SEM_TAMANHO = {'datetime2', 'time', 'varbinary', 'binary', 'float', 'image', 'text', 'ntext', 'int', 'bigint',
               'smallint', 'tinyint', 'bit', 'datetime', 'money'}  # PostgreSQL's type takes no (n)
ANTES_DE_TABELA = {'FROM', 'JOIN', 'INTO', 'USING', 'MERGE', 'TABLE', 'REFERENCES', 'UPDATE'}


def fechamento(fs, i):
    """The index of the ')' that closes the '(' at i."""
    nivel = 0
    for j in range(i, len(fs)):
        if fs[j].texto == '(':
            nivel += 1
        elif fs[j].texto == ')':
            nivel -= 1
            if nivel == 0:
                return j
    return len(fs) - 1


def no_nivel(fs, chaves, i=0, j=None):
    """The first index in [i, j) outside parentheses whose token is one of chaves, else j."""
    j = len(fs) if j is None else j
    nivel = 0
    for k in range(i, j):
        t = fs[k].texto
        nivel += 1 if t == '(' else -1 if t == ')' else 0
        if nivel == 0 and fs[k].chave in chaves:
            return k
    return j


def nome_composto(fs, i):
    """The end (exclusive) of the dotted name that starts at i."""
    j = i + 1
    while j + 1 < len(fs) and fs[j].texto == '.' and fs[j + 1].tipo in ('nome', 'palavra'):
        j += 2
    return j


def tabela_pg(fs, i, j, banco):
    """A table's dotted name (tokens i..j) as PostgreSQL names it, its schema mapped."""
    partes = [f.nome for f in fs[i:j] if f.texto != '.']
    return traducao.nome_tabela('.'.join('[%s]' % p for p in partes), banco)


def pg(fs, parametros, banco, tipos=False):
    """The tokens as PostgreSQL text: names in PostgreSQL's form (a dotted name after FROM, INTO,
    USING, REFERENCES, ... is a table: its schema mapped), variables as their values, N'..' as
    '..', CLUSTERED/NONCLUSTERED dropped, no ASC/DESC in a key's column list; with tipos, a
    T-SQL type after a column's name as PostgreSQL's type."""
    saida, i, sem_ordem = [], 0, -1
    while i < len(fs):
        f, k = fs[i], fs[i].chave
        anterior = fs[i - 1] if i else None
        if k in ('CLUSTERED', 'NONCLUSTERED') or (k in ('ASC', 'DESC') and i < sem_ordem):
            i += 1
            continue
        if (k == 'KEY' and anterior is not None and anterior.chave == 'PRIMARY') or \
                (k == 'UNIQUE' and i + 1 < len(fs) and fs[i + 1].chave not in ('INDEX', 'CLUSTERED', 'NONCLUSTERED')):
            abre = next((j for j in range(i + 1, len(fs)) if fs[j].texto == '('), None)
            sem_ordem = fechamento(fs, abre) if abre is not None else -1
        if f.tipo == 'palavra' and f.texto.startswith('@'):
            nome = f.texto.lstrip('@').lower()
            if nome not in parametros:
                raise traducao.ErroSQL(137, 'Must declare the scalar variable "%s".' % f.texto)
            saida.append(traducao.literal(parametros[nome]).sql('postgres'))
        elif f.tipo == 'texto':
            saida.append(f.texto.lstrip('Nn'))
        elif tipos and f.nome.lower() in TIPOS_PG and anterior is not None and anterior.tipo in ('nome', 'palavra') \
                and anterior.chave not in ('AS', 'TABLE', 'ADD', 'COLUMN', 'CONSTRAINT', 'KEY'):
            tipo = f.nome.lower()
            tamanho = ''
            if i + 1 < len(fs) and fs[i + 1].texto == '(':
                fecha = fechamento(fs, i + 1)
                tamanho = ''.join(x.texto for x in fs[i + 1:fecha + 1])
                i = fecha
            if tamanho.lower() == '(max)':
                saida.append('bytea' if tipo in ('varbinary', 'binary') else 'text')
            else:
                saida.append(TIPOS_PG[tipo] + ('' if tipo in SEM_TAMANHO else tamanho))
        elif f.tipo in ('nome', 'palavra'):
            fim = nome_composto(fs, i)
            if anterior is not None and anterior.chave in ANTES_DE_TABELA and fim > i + 1:
                saida.append(tabela_pg(fs, i, fim, banco))
                i = fim
                continue
            saida.append(traducao.identificador(f.nome) if f.tipo == 'nome' else f.texto.lower())
        else:
            saida.append(f.texto)
        i += 1
    return re.sub(r'\s*\.\s*', '.', re.sub(r'\(\s+', '(', re.sub(r'\s+([,)])', r'\1', ' '.join(saida))))


def sem_qualificador(fs):
    """The assignments of a SET list with their targets' qualifiers dropped (A.X = 1 as X = 1)."""
    saida, i, nivel = [], 0, 0
    while i < len(fs):
        inicio = i == 0 or (fs[i - 1].texto == ',' and nivel == 0)
        fim = nome_composto(fs, i) if fs[i].tipo in ('nome', 'palavra') else i
        if inicio and i + 1 < fim < len(fs) and fs[fim].texto == '=':
            saida.append(fs[fim - 1])
            i = fim
            continue
        nivel += 1 if fs[i].texto == '(' else -1 if fs[i].texto == ')' else 0
        saida.append(fs[i])
        i += 1
    return saida


def texto(fs):
    """T-SQL text of tokens (to translate again)."""
    return ' '.join(f.texto for f in fs)


def reescrever(sql, parametros, banco, ignora_bloqueadas=False):
    """The PostgreSQL command for a statement that sqlglot does not read (or reads wrong), or None."""
    fs = traducao.fichas(sql)
    if not fs:
        return None
    chaves = [f.chave for f in fs[:4]]
    verbo = chaves[0]
    if verbo == 'MERGE':
        return mesclar(fs, parametros, banco)
    if verbo in ('DELETE', 'UPDATE'):
        return alterar_linhas(fs, parametros, banco, ignora_bloqueadas)
    if verbo == 'INSERT' and no_nivel(fs, {'OUTPUT'}) < len(fs):
        return inserir_com_saida(fs, parametros, banco)
    if verbo == 'WITH' and no_nivel(fs, {'DELETE'}) < len(fs):
        return apagar_de_cte(fs, parametros, banco)
    if (verbo == 'CREATE' and ('INDEX' in chaves or chaves[1] == 'SCHEMA')) or chaves[:2] in (['DROP', 'INDEX'], ['ALTER', 'TABLE']):
        return ddl(sql, parametros, banco)
    return None


def saida_returning(fs, referencia=None):
    """OUTPUT INSERTED.A, DELETED.B AS C: the RETURNING list and the names of the result."""
    itens, nomes, i = [], [], 0
    while i < len(fs):
        fim = no_nivel(fs, {','}, i)
        item = fs[i:fim]
        apelido = None
        if len(item) >= 2 and item[-2].chave == 'AS':
            apelido, item = item[-1].nome, item[:-2]
        coluna = traducao.identificador(item[-1].nome)
        itens.append((referencia + '.' if referencia else '') + coluna +
                     (' AS %s' % traducao.identificador(apelido) if apelido else ''))
        nomes.append(apelido or item[-1].nome)
        i = fim + 1
    return ', '.join(itens), nomes


def alterar_linhas(fs, parametros, banco, ignora_bloqueadas):
    """DELETE/UPDATE [TOP n] target [SET ...] [OUTPUT ... [INTO t]] [FROM table [alias]] [WHERE ...]
    when it has TOP, OUTPUT or an alias as target; one table only."""
    verbo = fs[0].chave
    i, topo = 1, None
    if i < len(fs) and fs[i].chave == 'TOP':
        topo = int(float(fs[i + 1].texto))
        i += 2
    if verbo == 'DELETE' and i < len(fs) and fs[i].chave == 'FROM':
        i += 1
    fim_alvo = nome_composto(fs, i)
    alvo = fs[i:fim_alvo]
    fim_set = atribuicoes = None
    if verbo == 'UPDATE':
        if fim_alvo >= len(fs) or fs[fim_alvo].chave != 'SET':
            return None
        fim_set = no_nivel(fs, {'OUTPUT', 'FROM', 'WHERE'}, fim_alvo + 1)
        atribuicoes = fs[fim_alvo + 1:fim_set]
    resto = fim_set if verbo == 'UPDATE' else fim_alvo
    saida = destino = None
    if resto < len(fs) and fs[resto].chave == 'OUTPUT':
        fim_saida = no_nivel(fs, {'INTO', 'FROM', 'WHERE'}, resto + 1)
        saida = fs[resto + 1:fim_saida]
        resto = fim_saida
        if resto < len(fs) and fs[resto].chave == 'INTO':
            fim_destino = no_nivel(fs, {'FROM', 'WHERE'}, resto + 1)
            destino = fs[resto + 1:fim_destino]
            resto = fim_destino
    origem = None
    if resto < len(fs) and fs[resto].chave == 'FROM':
        fim_origem = no_nivel(fs, {'WHERE'}, resto + 1)
        origem = fs[resto + 1:fim_origem]
        resto = fim_origem
        if no_nivel(origem, {',', 'JOIN', 'APPLY'}) < len(origem):
            return None
    condicao = fs[resto + 1:] if resto < len(fs) and fs[resto].chave == 'WHERE' else []
    if resto < len(fs) and fs[resto].chave != 'WHERE':
        return None
    if topo is None and saida is None and origem is None:
        return None  # plain: sqlglot reads it
    if origem:
        fim_tabela = nome_composto(origem, 0)
        tabela, apelido = origem[:fim_tabela], origem[fim_tabela:]
        if apelido and apelido[0].chave == 'AS':
            apelido = apelido[1:]
        if len(apelido) > 1 or (len(alvo) == 1 and alvo[0].nome.lower() not in
                                ([apelido[0].nome.lower()] if apelido else []) + [tabela[-1].nome.lower()]):
            return None
    else:
        tabela, apelido = alvo, []
    de = texto(tabela) + (' AS ' + apelido[0].texto if apelido else '')
    item = traducao.traduzir_instrucao('SELECT * FROM ' + de, parametros, banco).sql[len('SELECT * FROM '):]
    filtro = traducao.traduzir_instrucao('SELECT * FROM ' + de + (' WHERE ' + texto(condicao) if condicao else ''),
                                         parametros, banco).sql[len('SELECT * FROM ') + len(item):]
    referencia = traducao.identificador(apelido[0].nome) if apelido else item
    if topo is not None:
        filtro = ' WHERE %s.ctid IN (SELECT %s.ctid FROM %s%s LIMIT %d FOR UPDATE%s)' % (
            referencia, referencia, item, filtro, topo, ' SKIP LOCKED' if ignora_bloqueadas else '')
    if verbo == 'DELETE':
        sql = 'DELETE FROM %s%s' % (item, filtro)
    else:
        sets = traducao.traduzir_instrucao('UPDATE %s SET %s' % (de, texto(sem_qualificador(atribuicoes))),
                                           parametros, banco).sql
        sql = sets + filtro
    nomes = None
    if saida:
        lista, nomes = saida_returning(saida, referencia)
        sql += ' RETURNING ' + lista
        if destino:
            sql = 'WITH linhas AS (%s) INSERT INTO %s SELECT * FROM linhas' % (sql, pg(destino, parametros, banco))
            nomes = None
    return traducao.Comando('sql', sql, nomes)


def inserir_com_saida(fs, parametros, banco):
    """INSERT INTO t (...) OUTPUT INSERTED.x VALUES/SELECT ...: the insert RETURNING x."""
    inicio = no_nivel(fs, {'OUTPUT'})
    fim = no_nivel(fs, {'VALUES', 'SELECT', 'DEFAULT'}, inicio + 1)
    if no_nivel(fs, {'INTO'}, inicio + 1, fim) < fim:
        return None
    comando = traducao.traduzir_instrucao(texto(fs[:inicio] + fs[fim:]), parametros, banco)
    lista, nomes = saida_returning(fs[inicio + 1:fim])
    return traducao.Comando('sql', comando.sql + ' RETURNING ' + lista, nomes)


def apagar_de_cte(fs, parametros, banco):
    """WITH c AS (SELECT ... FROM t ...) DELETE [TOP n] FROM c [WHERE ...]: the rows of t that c
    selects, by their place (ctid)."""
    apaga = no_nivel(fs, {'DELETE'})
    i = apaga + 1
    topo = None
    if fs[i].chave == 'TOP':
        topo, i = fs[i + 1].texto, i + 2
    if fs[i].chave == 'FROM':
        i += 1
    cte = fs[i].nome.lower()
    resto = fs[i + 1:]
    abre = next((j for j in range(1, apaga) if fs[j].texto == '('), apaga)
    if fs[1].nome.lower() != cte or abre >= apaga:
        return None
    fecha = fechamento(fs, abre)
    corpo = fs[abre + 1:fecha]
    de = no_nivel(corpo, {'FROM'})
    if de >= len(corpo):
        return None
    fim_tabela = nome_composto(corpo, de + 1)
    apelido = corpo[fim_tabela:fim_tabela + 2]
    apelido = apelido[1] if apelido and apelido[0].chave == 'AS' else apelido[0] if apelido and apelido[0].tipo in (
        'nome', 'palavra') and apelido[0].chave not in ('WHERE', 'GROUP', 'ORDER', 'JOIN', 'INNER', 'LEFT') else None
    referencia = apelido.texto if apelido else corpo[fim_tabela - 1].texto
    selecao = '%s (%s, %s.ctid AS ctid_linha %s) SELECT %sctid_linha FROM %s %s' % (
        texto(fs[:abre]), texto(corpo[:de]), referencia, texto(corpo[de:]), 'TOP %s ' % topo if topo else '',
        fs[i].texto, texto(resto))
    consulta = traducao.traduzir_instrucao(selecao, parametros, banco).sql
    return traducao.Comando('sql', 'DELETE FROM %s WHERE ctid IN (%s)' % (
        tabela_pg(corpo, de + 1, fim_tabela, banco), consulta))


def mesclar(fs, parametros, banco):
    """MERGE [INTO] t [AS] a USING source [AS] s [(columns)] ON ... WHEN ...: PostgreSQL's MERGE
    (a source with a column list goes in a subquery; SET targets lose their qualifier)."""
    i = 2 if fs[1].chave == 'INTO' else 1
    fim = nome_composto(fs, i)
    tabela = tabela_pg(fs, i, fim, banco)
    usando = no_nivel(fs, {'USING'}, fim)
    apelido = [f for f in fs[fim:usando] if f.chave != 'AS']
    on = no_nivel(fs, {'ON'}, usando + 1)
    origem = fs[usando:on]  # USING source [AS] s [(columns)]
    k = fechamento(origem, 1) + 1 if origem[1].texto == '(' else nome_composto(origem, 1)
    fonte_pg = pg(origem[:k], parametros, banco)[len('using '):]
    if k < len(origem) and origem[k].chave == 'AS':
        k += 1
    s = pg(origem[k:k + 1], parametros, banco)
    if k + 1 < len(origem):
        fonte_pg = '(SELECT * FROM %s AS %s %s)' % (fonte_pg, s, pg(origem[k + 1:], parametros, banco))
    clausulas = fs[on:]
    k = 0
    saida = []
    while k < len(clausulas):
        if clausulas[k].chave == 'SET' and k and clausulas[k - 1].chave == 'UPDATE':
            fim_set = no_nivel(clausulas, {'WHEN'}, k + 1)
            saida += [clausulas[k]] + sem_qualificador(clausulas[k + 1:fim_set])
            k = fim_set
            continue
        if clausulas[k].chave == 'BY' and k + 1 < len(clausulas) and clausulas[k + 1].chave == 'TARGET':
            k += 2
            continue
        saida.append(clausulas[k])
        k += 1
    sql = 'MERGE INTO %s%s USING %s AS %s %s' % (
        tabela, ' AS ' + pg(apelido, parametros, banco) if apelido else '', fonte_pg, s, pg(saida, parametros, banco))
    return traducao.Comando('sql', sql)


def ddl(sql, parametros, banco):
    """The DDL that sqlglot does not read, as PostgreSQL's; None when it is not such DDL."""
    fs = traducao.fichas(sql)
    chaves = [f.chave for f in fs[:4]]
    if chaves[:1] == ['CREATE'] and 'INDEX' in chaves:
        indice = chaves.index('INDEX')
        on = no_nivel(fs, {'ON'}, indice)
        fim = nome_composto(fs, on + 1)
        abre = fim
        fecha = fechamento(fs, abre)
        resto = fs[fecha + 1:]
        corte = no_nivel(resto, {'WITH', 'ON'})  # index options and file group
        return traducao.Comando('sql', 'CREATE %sINDEX %s ON %s %s %s' % (
            'UNIQUE ' if 'UNIQUE' in chaves[:indice] else '', traducao.identificador(fs[indice + 1].nome),
            tabela_pg(fs, on + 1, fim, banco), pg(fs[abre:fecha + 1], parametros, banco), pg(resto[:corte], parametros, banco)))
    if chaves[:2] == ['DROP', 'INDEX']:
        fim = nome_composto(fs, 2)
        if fim < len(fs) and fs[fim].chave == 'ON':  # DROP INDEX i ON [s.]t
            tabela = fs[fim + 1:nome_composto(fs, fim + 1)]
            indice = fs[2].nome
        else:  # DROP INDEX [s.]t.i
            partes = fs[2:fim]
            tabela, indice = partes[:-2], partes[-1].nome
        nome = tabela_pg(tabela, 0, len(tabela), banco)
        esquema = nome.rsplit('.', 1)[0] + '.' if '.' in nome else ''
        return traducao.Comando('sql', 'DROP INDEX %s%s' % (esquema, traducao.identificador(indice)))
    if chaves[:2] == ['ALTER', 'TABLE']:
        fim = nome_composto(fs, 2)
        tabela = tabela_pg(fs, 2, fim, banco)
        resto = fs[fim:]
        if resto and resto[0].chave == 'REBUILD':
            ignora = re.search(r'(?i)\bIGNORE_DUP_KEY\s*=\s*(ON|OFF)\b', sql)
            if ignora is None:
                return traducao.Comando('nada')
            return traducao.Comando('sql', "INSERT INTO tsql.ignora_duplicadas VALUES ('%s'::regclass) ON CONFLICT DO NOTHING" % tabela
                                    if ignora.group(1).upper() == 'ON' else
                                    "DELETE FROM tsql.ignora_duplicadas WHERE tabela = '%s'::regclass" % tabela)
        if len(resto) > 2 and resto[0].chave == 'ALTER' and resto[1].chave == 'COLUMN':
            coluna = traducao.identificador(resto[2].nome)
            nulo = [f.chave for f in resto[3:]]
            tipo = resto[3:len(resto) - (2 if nulo[-2:] == ['NOT', 'NULL'] else 1 if nulo[-1:] == ['NULL'] else 0)]
            partes = ['ALTER COLUMN %s TYPE %s' % (coluna, pg(resto[2:3] + tipo, parametros, banco, tipos=True).split(' ', 1)[1])]
            if nulo[-2:] == ['NOT', 'NULL']:
                partes.append('ALTER COLUMN %s SET NOT NULL' % coluna)
            elif nulo[-1:] == ['NULL']:
                partes.append('ALTER COLUMN %s DROP NOT NULL' % coluna)
            return traducao.Comando('sql', 'ALTER TABLE %s %s' % (tabela, ', '.join(partes)))
        return traducao.Comando('sql', 'ALTER TABLE %s %s' % (tabela, pg(resto, parametros, banco, tipos=True)))
    if chaves[:2] == ['CREATE', 'SCHEMA']:
        return traducao.Comando('sql', 'CREATE SCHEMA %s' % traducao.identificador(traducao.nome_esquema(fs[2].nome, banco)))
    if chaves[:2] == ['CREATE', 'TABLE']:
        fim = nome_composto(fs, 2)
        tabela = tabela_pg(fs, 2, fim, banco)
        fecha = fechamento(fs, fim)
        corpo = fs[fim + 1:fecha]
        depois, i = [], 0
        while i < len(corpo):  # the columns' names keep their case as comments (see traducao)
            if corpo[i].chave not in ('CONSTRAINT', 'PRIMARY', 'UNIQUE', 'FOREIGN', 'CHECK', 'INDEX') and \
                    corpo[i].nome != corpo[i].nome.lower():
                depois.append("COMMENT ON COLUMN %s.%s IS '%s'" % (tabela, traducao.identificador(corpo[i].nome),
                                                                 corpo[i].nome.replace("'", "''")))
            i = no_nivel(corpo, {','}, i) + 1
        if fs[fim - 1].nome != fs[fim - 1].nome.lower():
            depois.append("COMMENT ON TABLE %s IS '%s'" % (tabela, fs[fim - 1].nome.replace("'", "''")))
        return traducao.Comando('sql', 'CREATE TABLE %s (%s)' % (tabela, pg(corpo, parametros, banco, tipos=True)),
                                depois=depois)
    return None
