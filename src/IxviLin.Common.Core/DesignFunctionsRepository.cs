/*
 * Builds an ordered list of design function rows from a function lookup table, choosing the
 * variant codes from the first row of an info table. The constructor adds six fixed codes, then
 * one code picked by whether Norm is at least 2, then one more fixed code, then one code per Norm
 * value, with Norm 0 split further by Material. AddDesignFunction resolves each code to the first
 * matching row in the function table and wraps it in a DesignFunction.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;

namespace IxviLin.Common.Core
{
    public class DesignFunctionsRepository
    {
        private readonly System.Data.DataTable _functionTable;

        private readonly List<DesignFunction> _designFunctions;

        public IEnumerable<DesignFunction> DesignFunctions
        {
            get { return _designFunctions; }
        }

        public DesignFunctionsRepository(System.Data.DataTable infoTable, System.Data.DataTable functionTable)
        {
            this._designFunctions = new List<DesignFunction>();
            // Only row 0 of the info table is read, so the table must have at least one row or
            // Rows[0] throws.
            var info = infoTable.Rows[0];
            // Must be set before the first AddDesignFunction call, which searches this table.
            this._functionTable = functionTable;
            AddDesignFunction(10000);
            AddDesignFunction(20000);
            AddDesignFunction(31000);
            AddDesignFunction(32000);
            AddDesignFunction(41000);
            AddDesignFunction(42000);
            // GetInt throws ArgumentException unless Norm holds an int other than int.MinValue, or
            // a byte.
            if (info["Norm"].GetInt() >= 2)
            {
                AddDesignFunction(50200);
            }
            else
            {
                AddDesignFunction(50100);
            }

            AddDesignFunction(61000);
            // Norm values outside 0 to 4 add nothing here, so the list then ends at 61000; for
            // example, Norm 3 adds 50200, 61000 and then 62410.
            switch (info["Norm"].GetInt())
            {
                case 0:
                    if (info["Material"].GetInt() == 0)
                    {
                        AddDesignFunction(62110);
                    }
                    else
                    {
                        AddDesignFunction(62120);
                    }

                    break;
                case 1:
                    AddDesignFunction(62210);
                    break;
                case 2:
                    AddDesignFunction(62310);
                    break;
                case 3:
                    AddDesignFunction(62410);
                    break;
                case 4:
                    AddDesignFunction(62510);
                    break;
            }
        }

        private void AddDesignFunction(int function)
        {
            // First throws InvalidOperationException when no row has the code; if several rows
            // share a code, the first one returned by Select is used.
            _designFunctions.Add(new DesignFunction(_functionTable.Select().First(q => q["Code"].GetInt() == function)));
        }
    }
}
