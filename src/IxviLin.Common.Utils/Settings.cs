/*
 * Maps named shortcut meanings to keys under two layouts chosen by a configuration string:
 * "Original" selects one set and any other value selects the modified set. Menu shortcuts
 * (WinForms Shortcut values) and single-character table shortcuts are kept in separate static
 * dictionaries, each built on its first lookup and then reused. Lookups run both ways: from a
 * meaning to a key, giving Shortcut.None or '\0' when the meaning is unmapped, and from a key to a
 * meaning, giving Unknown. GetKeys turns the menu shortcut into Keys for APIs that take key data.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

// ReSharper disable InconsistentNaming

namespace IxviLin.Common.Utils
{
  public class Settings
  {
    /// <summary>
    /// Unknown is what the reverse lookups return for an unmapped key and has no entry in any map.
    /// Not every member appears in every layout: Close, Open, Cut and Paste have menu keys only in
    /// the original layout, CopyFromAbove and CopyFromLeft exist only in the table maps, and Quit
    /// is in none of them.
    /// </summary>
    public enum ShortcutMeaning
    {
      Check,
      Close,
      Open,
      Copy,
      Cut,
      Delete,
      Paste,
      SelectAll,
      CopyFromAbove,
      CopyFromLeft,
      Df1,
      Df2,
      Df3,
      Df4,
      Df5,
      Df6,
      Exit,
      Quit,
      HelpFind,
      HelpItem,
      HelpToc,
      LineAdd,
      LineDelete,
      LineJump,
      NodeElemJump,
      PaneNavigator,
      Print,
      PrintPreview,
      Process,
      QuickLeft,
      QuickTop,
      Save,
      SaveAs,
      TableWarnings,
      TableStatus,
      TableHistory,
      ToggleNext,
      TogglePrevious,
      ToggleDefault,
      VersionNext,
      VersionPrevious,
      Unknown
    }
    /// <summary>
    /// Four cached maps, one per layout and per shortcut kind; each stays null until its getter
    /// first needs it and is never replaced afterwards.
    /// </summary>
    private static Dictionary<ShortcutMeaning, char> _orgTable;
    private static Dictionary<ShortcutMeaning, char> _modTable;
    private static Dictionary<ShortcutMeaning, Shortcut> _orgShortcuts;
    private static Dictionary<ShortcutMeaning, Shortcut> _modShortcuts;

    private static Dictionary<ShortcutMeaning, char> GetTableShortcutDictionary(string configurationKeyMappings)
    {
      // The comparison is exact and case-sensitive, so "original", null or any other text falls
      // through to the modified layout.
      if (configurationKeyMappings == "Original")
      {
        if (_orgTable == null)
        {
          // Both layouts hold the same two characters, so for table shortcuts the layout string
          // makes no difference to the result.
          _orgTable = new Dictionary<ShortcutMeaning, char> { { ShortcutMeaning.CopyFromAbove, '"' }, { ShortcutMeaning.CopyFromLeft, '=' } };
        }
        return _orgTable;
      }
      if (_modTable == null)
      {
        _modTable = new Dictionary<ShortcutMeaning, char> { { ShortcutMeaning.CopyFromAbove, '"' }, { ShortcutMeaning.CopyFromLeft, '=' } };
      }
      return _modTable;

    }
    private static Dictionary<ShortcutMeaning, Shortcut> GetMenuShortcutDictionary(string configurationKeyMappings)
    {
      if (configurationKeyMappings == "Original")
      {
        if (_orgShortcuts == null)
        {
          // QuickLeft and QuickTop map to Shortcut.None. GetShortcut therefore returns None for
          // them just as it does for unmapped meanings, and a reverse lookup of Shortcut.None
          // finds one of these two rather than Unknown.
          _orgShortcuts = new Dictionary<ShortcutMeaning, Shortcut>
                        {
                          { ShortcutMeaning.Check, Shortcut.F5 },
                          { ShortcutMeaning.Close, Shortcut.CtrlQ },
                          { ShortcutMeaning.Copy, Shortcut.CtrlC },
                          { ShortcutMeaning.Cut, Shortcut.CtrlX },
                          { ShortcutMeaning.Delete, Shortcut.Del },
                          { ShortcutMeaning.Df1, Shortcut.Ctrl1 },
                          { ShortcutMeaning.Df2, Shortcut.Ctrl2 },
                          { ShortcutMeaning.Df3, Shortcut.Ctrl3 },
                          { ShortcutMeaning.Df4, Shortcut.Ctrl4 },
                          { ShortcutMeaning.Df5, Shortcut.Ctrl5 },
                          { ShortcutMeaning.Df6, Shortcut.Ctrl6 },
                          { ShortcutMeaning.Exit, Shortcut.AltF4 },
                          { ShortcutMeaning.HelpFind, Shortcut.CtrlF1 },
                          { ShortcutMeaning.HelpItem, Shortcut.F1 },
                          { ShortcutMeaning.HelpToc, Shortcut.ShiftF1 },
                          { ShortcutMeaning.LineAdd, Shortcut.CtrlShiftA },
                          { ShortcutMeaning.LineDelete, Shortcut.CtrlShiftX },
                          { ShortcutMeaning.LineJump, Shortcut.CtrlG },
                          { ShortcutMeaning.NodeElemJump, Shortcut.CtrlShiftG },
                          { ShortcutMeaning.Open, Shortcut.CtrlO },
                          { ShortcutMeaning.Paste, Shortcut.CtrlV },
                          { ShortcutMeaning.PaneNavigator, Shortcut.CtrlN },
                          { ShortcutMeaning.Print, Shortcut.CtrlP },
                          { ShortcutMeaning.PrintPreview, Shortcut.CtrlShiftP },
                          { ShortcutMeaning.Process, Shortcut.F6 },
                          { ShortcutMeaning.QuickLeft, Shortcut.None },
                          { ShortcutMeaning.QuickTop, Shortcut.None },
                          { ShortcutMeaning.Save, Shortcut.CtrlS },
                          { ShortcutMeaning.SaveAs, Shortcut.CtrlShiftS },
                          { ShortcutMeaning.SelectAll, Shortcut.CtrlA },
                          { ShortcutMeaning.TableWarnings, Shortcut.F4 },
                          { ShortcutMeaning.TableStatus, Shortcut.F3 },
                          { ShortcutMeaning.TableHistory, Shortcut.F2 },
                          { ShortcutMeaning.ToggleNext, Shortcut.F9 },
                          { ShortcutMeaning.TogglePrevious, Shortcut.ShiftF9 },
                          { ShortcutMeaning.ToggleDefault, Shortcut.CtrlF9 },
                          { ShortcutMeaning.VersionNext, Shortcut.F12 },
                          { ShortcutMeaning.VersionPrevious, Shortcut.F11 }
                        };
        }
        return _orgShortcuts;
      }
      if (_modShortcuts == null)
      {
        // Some keys appear twice in this layout: CtrlP for Copy and Print, and F5 for Check and
        // TableWarnings. A reverse lookup of such a key returns only one of its meanings.
        _modShortcuts = new Dictionary<ShortcutMeaning, Shortcut>
                      {
                        { ShortcutMeaning.Check, Shortcut.F5 },
                        { ShortcutMeaning.Copy, Shortcut.CtrlP },
                        { ShortcutMeaning.Exit, Shortcut.AltF4 },
                        { ShortcutMeaning.HelpFind, Shortcut.CtrlF1 },
                        { ShortcutMeaning.HelpItem, Shortcut.F1 },
                        { ShortcutMeaning.HelpToc, Shortcut.ShiftF1 },
                        { ShortcutMeaning.LineAdd, Shortcut.CtrlA },
                        { ShortcutMeaning.LineDelete, Shortcut.CtrlShiftX },
                        { ShortcutMeaning.LineJump, Shortcut.CtrlG },
                        { ShortcutMeaning.NodeElemJump, Shortcut.CtrlShiftG },
                        { ShortcutMeaning.Print, Shortcut.CtrlP },
                        { ShortcutMeaning.QuickLeft, Shortcut.None },
                        { ShortcutMeaning.QuickTop, Shortcut.None },
                        { ShortcutMeaning.TableWarnings, Shortcut.F5 },
                        { ShortcutMeaning.TableStatus, Shortcut.F4 },
                        { ShortcutMeaning.TableHistory, Shortcut.F3 },
                        { ShortcutMeaning.ToggleNext, Shortcut.F9 },
                        { ShortcutMeaning.TogglePrevious, Shortcut.ShiftF9 },
                        { ShortcutMeaning.ToggleDefault, Shortcut.CtrlF9 }
                      };
      }
      return _modShortcuts;
    }

    public static ShortcutMeaning GetShortcutMeaning(string configurationKeyMappings, Shortcut shortcut)
    {
      var dict = GetMenuShortcutDictionary(configurationKeyMappings);
      // ContainsValue scans every entry, then Where scans again and the first match is returned.
      // When several meanings share a key, the one returned depends on the dictionary's
      // enumeration order.
      if (dict.ContainsValue(shortcut))
      {
        foreach (var item in dict.Where(item => item.Value == shortcut))
        {
          return item.Key;
        }
      }
      return ShortcutMeaning.Unknown;
    }
    public static ShortcutMeaning GetShortcutMeaning(string configurationKeyMappings, char shortcut)
    {
      var dict = GetTableShortcutDictionary(configurationKeyMappings);
      // The table map is searched the same way; '"' gives CopyFromAbove and '=' gives CopyFromLeft
      // in both layouts, and any other character gives Unknown.
      if (dict.ContainsValue(shortcut))
      {
        foreach (var item in dict.Where(item => item.Value == shortcut))
        {
          return item.Key;
        }
      }
      return ShortcutMeaning.Unknown;
    }

    public static Shortcut GetShortcut(string configurationKeyMappings, ShortcutMeaning shortcutMeaning)
    {
      var dict = GetMenuShortcutDictionary(configurationKeyMappings);
      // An unmapped meaning gives Shortcut.None, e.g. Open under any layout other than "Original".
      if (dict.ContainsKey(shortcutMeaning))
      {
        return dict[shortcutMeaning];
      }
      return Shortcut.None;
    }
    public static char GetTableShortcut(string configurationKeyMappings, ShortcutMeaning shortcutMeaning)
    {
      var dict = GetTableShortcutDictionary(configurationKeyMappings);
      if (dict.ContainsKey(shortcutMeaning))
      {
        return dict[shortcutMeaning];
      }
      // '\0' signals that no table character is bound to this meaning.
      return '\0';
    }

    public static Keys GetKeys(string configurationKeyMappings, ShortcutMeaning shortcutMeaning)
    {
      // Shortcut values are defined as Keys combinations of modifier flags and a key code, so the
      // cast yields key data directly, e.g. CtrlS becomes Control plus S, and Shortcut.None
      // becomes Keys.None.
      return (Keys)(GetShortcut(configurationKeyMappings, shortcutMeaning));
    }
  }
}
