/*
 * Gives COM clients a record cursor over one in-memory DataTable. The caller defines columns with
 * AddField, appends rows with Insert and fills the current row with SetValue. It then reads the
 * rows back with MoveFirst, MoveNext and EOF, using the typed getters. Every read and write goes
 * through _row, which only Insert and the Index setter change. Columns must therefore be defined
 * before data is added, and a row must be current before any get or set; until then _row is null.
 */
using System;
using System.Data;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.InteropVB6
{
    [Guid("9013F997-6EF8-49A3-A444-5B9C3A38B55F")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(IContainer))]
    public class Container : IContainer
    {
        /// <summary>
        /// Owns _table, which the constructor creates as the set's only table.
        /// </summary>
        private readonly DataSet _dataSet;
        private readonly DataTable _table;
        /// <summary>
        /// The row that every getter and SetValue works on. It stays put when Index moves past the
        /// last row.
        /// </summary>
        private DataRow _row;
        private int _index;

        public void MoveFirst()
        {
            Index = 0;
        }

        public bool EOF()
        {
            // With 3 rows, MoveFirst and then three MoveNext calls give Index 3 == Count, so EOF
            // is true. On an empty table, MoveFirst alone makes EOF true.
            return Index == Count;
        }

        public void MoveNext()
        {
            Index++;
        }

        public void MoveLast()
        {
            // On an empty table this sets Index to -1, which passes the setter's check and indexes
            // Rows[-1].
            Index = Count - 1;
        }

        public bool GetValueBool(string field)
        {
            try
            {
                // A direct unbox, so a DBNull or a value of another type raises
                // InvalidCastException, which is rethrown with the field name added. Other errors,
                // such as an unknown column, propagate unchanged.
                return (bool)_row[field];
            }
            catch(InvalidCastException ex)
            {
                throw new InvalidCastException("Conversão de valor do Campo " + field + " - " + ex.Message);
            }
            catch(Exception)
            {
                throw;
            }
        }

        public Container()
        {
            _dataSet = new DataSet();
            _table = _dataSet.Tables.Add();
        }

        /// <summary>
        /// Retorna a quantidade de registros do container em memória
        /// </summary>
        public int Count
        {
            get { return _table.Rows.Count; }
        }

        /// <summary>
        /// Retorna o index, ou posição, do registro atual. 
        /// Também pode ser usado para se movimentar entre os registros
        /// </summary>
        public int Index
        {
            get { return _index; }
            set
            {
                this._index = value;

                // When the index is past the end, _row keeps the previous row, which lets EOF be
                // tested without an error.
                if (_index <= this.Count - 1)
                {
                    this._row = this._table.Rows[_index];
                }
            }
        }

        public void AddField(string name, string netType)
        {
            // netType must be a name that Type.GetType can resolve, such as "System.Int32", so
            // that the typed getters' casts match.
            _table.Columns.Add(name, Type.GetType(netType));
        }

        public void Insert()
        {
            _row = _table.NewRow();
            _table.Rows.Add(_row);
            // Writes _index directly because _row is already set. The new row's position is Count
            // - 1.
            this._index = this._table.Rows.IndexOf(_row);
        }

        public object GetValue(string field)
        {
            return _row[field];
        }

        public string GetValueString(string field)
        {
            try
            {
                return (string)_row[field];
            }
            catch (InvalidCastException ex)
            {
                throw new InvalidCastException("Conversão de valor do Campo " + field + " - " + ex.Message);
            }
            catch (Exception)
            {
                throw;
            }

        }

        public int GetValueInteger(string field)
        {
            try
            {
                // Needs an Int32 column. An Int64 value fails the unbox even when it is small.
                return (int)_row[field];
            }
            catch (InvalidCastException ex)
            {
                throw new InvalidCastException("Conversão de valor do Campo " + field + " - " + ex.Message);
            }
            catch (Exception)
            {
                throw;
            }
        }

        public DateTime GetValueDateTime(string field)
        {
            try
            {
                DateTime retorno = DateTime.MinValue;

                // DBNull gives empty text, which fails TryParse, so the result is
                // DateTime.MinValue. Date text in a string column parses but fails the cast.
                if (DateTime.TryParse(_row[field].ToString(), out retorno))
                {
                    retorno = (DateTime)_row[field];
                }

                return retorno;
            }
            catch (InvalidCastException ex)
            {
                throw new InvalidCastException("Conversão de valor do Campo " + field + " - " + ex.Message);
            }
            catch (Exception)
            {
                throw;
            }

        }

        /// <summary>
        /// Insere um valor no registro ativo do container
        /// </summary>
        /// <param name="field">Campo</param>
        /// <param name="value">Valor</param>
        public void SetValue(string field, object value)
        {
            _row[field] = value;
        }
    }

}
