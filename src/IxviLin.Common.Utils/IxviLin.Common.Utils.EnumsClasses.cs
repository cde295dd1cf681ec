/*
 * Declares two enums naming clipboard-style actions and the scope of content an action applies to.
 */
namespace IxviLin.Common.Utils
{
  // ReSharper disable once InconsistentNaming
  public enum CopyPasteAction
  {
    None,
    All,
    Copy,
    Cut,
    Paste,
    Delete
  }
  public enum CopyPasteContent
  {
    None,
    Rows,
    SingleRow,
    Columns,
    Cells,
    SingleCell,
    All
  }
}
