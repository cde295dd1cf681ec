namespace Infragistics.Win
{
    public enum UIElementButtonStyle { Default, Borderless, Button, Button3D, Flat, OfficeXPToolbar, WindowsVista, WindowsVistaButton, WindowsVistaToolbarButton, Office2007RibbonButton }
}
