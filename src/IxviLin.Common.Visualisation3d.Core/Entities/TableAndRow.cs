/*
 * Pairs a DataTable with its description and the name of one chosen row.
 */
using System.Data;

namespace IxviLin.Common.Visualisation3d.Core.Entities
{
    public class TableAndRow
    {
        public DataTable Table { get; set; }
        public DataDescription Description { get; set; }
        public string RowName { get; set; }
    }
}
