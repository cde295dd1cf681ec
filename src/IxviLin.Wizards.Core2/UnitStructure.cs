namespace IxviLin.Wizards.Core2;

/// <summary>
/// A unit the host uses for a quantity: its symbol and the factor to the internally used unit.
/// A class, so that a missing unit is null.
/// </summary>
public class UnitStructure
{
    public int ID { get; }
    public string Description { get; }
    public string Unit { get; }
    public double Factor { get; }

    public UnitStructure(int id, string description, string unit, double factor)
    {
        ID = id;
        Description = description;
        Unit = unit;
        Factor = factor;
    }
}
