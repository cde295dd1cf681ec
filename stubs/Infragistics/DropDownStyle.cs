namespace Infragistics.Win
{
    public enum DropDownStyle { Default, DropDown, DropDownList }
}
