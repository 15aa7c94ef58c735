/*
 * LRSet builds a DataSet named LRS with one typed table, "item". The table has an ID column and
 * one string column for each language symbol. Its overrides make every row an itemRow, so the
 * table can be enumerated as typed rows.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace AlleVia.Common.LrsSystem.LangResImpl
{
    /// <summary>
    /// Typed DataSet of a language file: &lt;LRS&gt;&lt;item&gt;&lt;ID/&gt;&lt;DE/&gt;&lt;EN/&gt;…&lt;/item&gt;&lt;/LRS&gt;. The
    /// columns follow the Language values (ID first), so row[(int)language] is that language.
    /// </summary>
    public class LRSet : DataSet
    {
        public LRSet()
        {
            DataSetName = "LRS";
            Tables.Add(item = new itemDataTable());
        }

        public itemDataTable item { get; }

        public class itemDataTable : DataTable, IEnumerable<itemRow>
        {
            public itemDataTable() : base("item")
            {
                Columns.Add("ID", typeof(string));
                // The first symbol is skipped because ID fills column 0, so each later symbol
                // keeps the same index as its column.
                foreach (string symbol in LRS.LangSymbols.Skip(1))
                    Columns.Add(symbol, typeof(string));
            }

            /// <summary>
            /// Used when the table is cloned or copied, so the copy is again an itemDataTable.
            /// </summary>
            protected override DataTable CreateInstance() => new itemDataTable();

            protected override Type GetRowType() => typeof(itemRow);

            /// <summary>
            /// Makes new and loaded rows itemRow instances, which the cast in GetEnumerator relies
            /// on.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) => new itemRow(builder);

            public IEnumerator<itemRow> GetEnumerator() => Rows.Cast<itemRow>().GetEnumerator();

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }

        public class itemRow : DataRow
        {
            internal itemRow(DataRowBuilder builder) : base(builder) { }

            public string ID
            {
                // A row whose ID is DBNull throws InvalidCastException here.
                get { return (string)this[0]; }
                set { this[0] = value; }
            }
        }
    }
}
