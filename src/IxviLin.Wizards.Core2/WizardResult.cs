namespace IxviLin.Wizards.Core2;

/// <summary>
/// The outcome of RunWizard, with the values of the VB wizards' WizardResult.
/// </summary>
public enum WizardResult
{
    Success = 0,
    Failure = -1,
    Cancelled = -2
}
