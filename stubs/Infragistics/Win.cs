// Stand-in for the Infragistics WinForms library (Infragistics.Win): only the members this
// program calls, built on the WinForms controls. Not the vendor's code.
namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }

    public enum EmbeddableElementDisplayStyle { Default = 0, Standard, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, WindowsVista, ScenicRibbon, Office2010, Office2013 }
}
