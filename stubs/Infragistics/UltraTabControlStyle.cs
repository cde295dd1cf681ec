namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Default, Flat, Wizard, PropertyPage, Excel, VisualStudio, StateButtons, Office2003, VisualStudio2005, Office2007Ribbon, NotePage, NotePageFlat }
}
