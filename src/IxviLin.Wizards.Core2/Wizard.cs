using System.Collections.Generic;
using System.Data;
using IxviLin.Common.Core.DataTable;

namespace IxviLin.Wizards.Core2;

/// <summary>
/// The wizard base of the C# wizards (such as the PCF import): the host sets units, tables and
/// flags, asks which tables are needed and written, and then runs it.
/// </summary>
public abstract class Wizard
{
    /// <summary>
    /// Read-only mode: the wizard writes no table.
    /// </summary>
    public bool IsReadOnly { get; set; }

    public abstract string ConnectionString { set; }
    public abstract string ProjectName { set; }

    public abstract void SetUnits(ref UnitStructure unitsLength, ref UnitStructure unitsForce, ref UnitStructure unitsTime);
    public abstract void SetTables(ref DataTable[] dataTables);
    public abstract string[] WhatTablesAreNeeded();
    public abstract string[] WhatResultTablesAreUsed();
    public abstract string[] WhatWizardTablesAreUsed();
    public abstract string[] WhatInternalTablesAreUsed();
    public abstract Dictionary<string, List<RequiredDataStatus>> WhatDataAreUnacceptable();
    public abstract Dictionary<string, List<int>> WhatDataWillBeOverwritten();
    public abstract bool IsConnectionStringNeeded();
    public abstract bool IsProjectNameNeeded();
    public abstract WizardResult RunWizard();
}
