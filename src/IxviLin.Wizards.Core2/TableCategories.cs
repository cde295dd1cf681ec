namespace IxviLin.Wizards.Core2;

/// <summary>
/// The categories under which a wizard files the tables the host passes in.
/// </summary>
public enum TableCategories
{
    Operational,
    ResultToBeStoredInDb,
    ResultNotToBeStoredInDb,
    Internal
}
