/*
 * Checks the shared helper libraries with xUnit. Each fact builds its own small input: DataTables
 * shaped like the project's metadata tables, float point arrays, or a default.config that is
 * written to disk and then removed. The expected values are fixed examples traced through the
 * helpers. Several tests write to the process-wide GlobalSettings.Instance, so they share that
 * state with the other tests in the same run.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using IxviLin.Common.Core.DataTable;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.DAL;
using IxviLin.Common.UserSettings;
using IxviLin.Common.Utils;
using IxviLin.HardwareKey.Entities;
using IxviLin.HardwareKey.Entities.LicenseInfo;
using IxviLin.Utils.ReduceDataPoints;
using Xunit;

namespace IxviLin.Common.Tests
{
    public class UtilsTests
    {
        [Fact]
        public void ShortcutTables_DifferBetweenOriginalAndOtherMapping()
        {
            // "Original" maps Close to Ctrl+Q in both directions. The "Modified" mapping must give
            // Close a different key. A key with no meaning, such as Ctrl+F12, reads back as
            // Unknown.
            Assert.Equal(Shortcut.CtrlQ, Settings.GetShortcut("Original", Settings.ShortcutMeaning.Close));
            Assert.Equal(Settings.ShortcutMeaning.Close, Settings.GetShortcutMeaning("Original", Shortcut.CtrlQ));
            Assert.NotEqual(Settings.GetShortcut("Original", Settings.ShortcutMeaning.Close), Settings.GetShortcut("Modified", Settings.ShortcutMeaning.Close));
            Assert.Equal(Settings.ShortcutMeaning.Unknown, Settings.GetShortcutMeaning("Original", Shortcut.CtrlF12));
            // Table shortcuts are single characters. A meaning with no table key, here Save, gives
            // the null character.
            Assert.Equal('=', Settings.GetTableShortcut("Original", Settings.ShortcutMeaning.CopyFromLeft));
            Assert.Equal('\0', Settings.GetTableShortcut("Original", Settings.ShortcutMeaning.Save));
        }

        [Fact]
        public void C2Dbl_GivesNaNForEmptyNullAndText()
        {
            // Numbers pass through unchanged. Empty text, DBNull, null and non-numeric text all
            // come back as NaN instead of throwing, so callers must test the result with
            // double.IsNaN.
            Assert.Equal(12.5, Conversions.C2Dbl(12.5));
            Assert.True(double.IsNaN(Conversions.C2Dbl("")));
            Assert.True(double.IsNaN(Conversions.C2Dbl(DBNull.Value)));
            Assert.True(double.IsNaN(Conversions.C2Dbl(null)));
            Assert.True(double.IsNaN(Conversions.C2Dbl("abc")));
        }

        [Fact]
        public void MoreMath_ReducesAnglesAndComparesRelatively()
        {
            // 370 degrees gives the same radians as 10 to twelve places, so DegToRad reduces by
            // full turns.
            Assert.Equal(MoreMath.DegToRad(10), MoreMath.DegToRad(370), 12);
            Assert.Equal(180.0, MoreMath.RadToDeg(Math.PI), 12);
            // The comparison is relative. A gap of 1e-5 on 1e6 is a relative gap of 1e-11 and
            // counts as equal. A gap of 1e-3 between 1.0 and 1.001 does not. NaN equals nothing.
            Assert.True(MoreMath.IsApproximatelyEqual(1e6, 1e6 + 1e-5));
            Assert.False(MoreMath.IsApproximatelyEqual(1.0, 1.001));
            Assert.False(MoreMath.IsApproximatelyEqual(double.NaN, 1.0));
        }

        [Fact]
        public void LoadDefault_ReadsDefaultConfigBesideTheProgram()
        {
            var folder = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
            var file = Path.Combine(folder, "default.config");
            File.WriteAllText(file, "<?xml version=\"1.0\"?><DefaultSettings><AllowLAN>true</AllowLAN><InternetAccessAllowed>false</InternetAccessAllowed></DefaultSettings>");
            try
            {
                // Both flags start opposite to the file's values, so the asserts can pass only if
                // LoadDefault really read the file.
                GlobalSettings.Instance.AllowLAN = false;
                GlobalSettings.Instance.InternetAccessAllowed = true;
                GlobalSettings.LoadDefault();
                Assert.True(GlobalSettings.Instance.AllowLAN);
                Assert.False(GlobalSettings.Instance.InternetAccessAllowed);
            }
            finally
            {
                // The finally block runs even when an assert fails, because the settings singleton
                // outlives this test.
                File.Delete(file);
                GlobalSettings.Instance.AllowLAN = false;
            }
        }
    }

    public class CoreTests
    {
        private static System.Data.DataTable TableOfTables()
        {
            var tot = new System.Data.DataTable("TableOfTables");
            tot.Columns.Add("ShortName", typeof(string));
            tot.Columns.Add("Status", typeof(string));
            tot.PrimaryKey = new[] { tot.Columns[0] };
            tot.Rows.Add("ELEMNTS", "DT");
            tot.Rows.Add("NODES", "DL");
            return tot;
        }

        [Fact]
        public void StatusRules_ReadTableOfTables()
        {
            var tot = TableOfTables();
            // ELEMNTS with status "DT" meets all three requirements together. NODES with "DL" is
            // not unlocked, yet it satisfies the combined TestedOrSetbackedOrLocked requirement.
            Assert.True(TableName.Elemnts.IsValid(new[] { RequiredDataStatus.Data, RequiredDataStatus.Unlocked, RequiredDataStatus.Tested }, tot));
            Assert.False(TableName.Nodes.IsValid(new[] { RequiredDataStatus.Unlocked }, tot));
            Assert.True(TableName.Nodes.HasStatus(RequiredDataStatus.TestedOrSetbackedOrLocked, tot));
            // A name missing from the table of tables has no status. Null requirements accept any
            // status, even "E". A status containing W fails NoWarnings.
            Assert.False("IDENTS".HasStatus(RequiredDataStatus.Data, tot));
            Assert.True(StatusCheck.TableStatusFulfillsRequirements("E", null));
            Assert.False(StatusCheck.TableStatusFulfillsRequirements("DW", new[] { RequiredDataStatus.NoWarnings }));

            "elemnts".SetStatus(RequiredDataStatus.Locked, tot);
            Assert.Equal("L", tot.Rows.Find("ELEMNTS")["Status"]);
        }

        [Fact]
        public void Column_FormatsItsDimensionInProjectUnits()
        {
            var header = new System.Data.DataTable();
            header.Columns.Add("Id", typeof(int));
            header.Columns.Add("Type", typeof(int));
            header.Columns.Add("Dimension", typeof(string));
            header.Columns.Add("ShortName", typeof(string));
            header.Columns.Add("LongName", typeof(string));
            header.Rows.Add(2, 2, "f/l2", "SIG", "Stress");
            header.Rows.Add(1, 61, "l", "DX", "Length");

            GlobalSettings.Instance.UseShortNames = true;
            var columns = new List<Column>(new Table(TableRow()).GetAllColumns(header));
            // The header rows were added with Id 2 first, yet the column with Id 1 (DX) comes back
            // first.
            Assert.Equal("DX", columns[0].ShortName);
            Assert.True(columns[0].IsNumeric);
            // The dimension code is rewritten with the given unit names: "f/l2" with force N and
            // length mm becomes "N/mm2", shown in brackets after the short name. DX was never
            // formatted, so it shows its bare name.
            columns[1].FormatDimension("mm", "N", "s");
            Assert.Equal("SIG [N/mm2]", columns[1].ToString());
            Assert.Equal("DX", columns[0].ToString());
        }

        private static DataRow TableRow()
        {
            var t = new System.Data.DataTable();
            foreach (var c in new[] { "Status", "IoType", "ModuleID", "RcoActual", "PartOf", "Rank", "ShortName", "LongName" })
                t.Columns.Add(c, typeof(string));
            return t.Rows.Add("D", "I", "X", "", "3200,3300", "1,2", "ELEMNTS", "Elements");
        }

        [Fact]
        public void GetInt_AcceptsIntegerTextAndRefusesOtherText()
        {
            var t = new System.Data.DataTable();
            t.Columns.Add("A", typeof(string));
            var row = t.Rows.Add("42");
            // Integer text converts. Other text throws a plain Exception carrying the caller's
            // message. The object overload refuses even a string holding "42", with
            // ArgumentException.
            Assert.Equal(42, row.GetInt("A"));
            row["A"] = "x";
            Assert.Equal("bad", Assert.Throws<Exception>(() => row.GetInt("A", "bad")).Message);
            Assert.Throws<ArgumentException>(() => ((object)"42").GetInt());
        }
    }

    public class HardwareKeyTests
    {
        /// <summary>
        /// The constructor's UsageData asks WMI (OsInfo), which Mono does not have, so the
        /// licence data is set up as the constructor leaves it, without that call.
        /// </summary>
        private static LicenseData NewLicenseData()
        {
            var data = (LicenseData)System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(LicenseData));
            // Sets a public property by name through reflection, because the uninitialised object
            // never ran its constructor. A wrong name makes GetProperty return null and the call
            // throw.
            void Set(string name, object value) => typeof(LicenseData).GetProperty(name).SetValue(data, value);
            Set("Serial", new DongleSerial(3, 12345));
            Set("FirmCode", 100156u);
            Set("ProductCode", 4110u);
            Set("License", "");
            Set("Modules", "");
            Set("LicenseItems", new List<LicenseItem>());
            return data;
        }

        [Fact]
        public void DongleSerial_TextAndEquality()
        {
            var serial = new DongleSerial(3, 12345);
            // The text form is the mask and the serial joined by a hyphen. Equals only matches
            // another DongleSerial. 12345 sorts before 2, so CompareTo does not order by the
            // serial's numeric value.
            Assert.Equal("3-12345", serial.ToString());
            Assert.True(serial.Equals(new DongleSerial(3, 12345)));
            Assert.False(serial.Equals((object)"3-12345"));
            Assert.True(serial.CompareTo(new DongleSerial(3, 2)) < 0);
            // FullSerial pads the serial number to seven digits: "3-0012345", where DongleSerial
            // gives "3-12345".
            Assert.Equal("3-0012345", new CodeMeterSettings { BoxMask = 3, SerialNumber = 12345 }.FullSerial());
        }

        [Fact]
        public void LicenseData_CombinesTheItemsOfItsDongle()
        {
            var data = NewLicenseData();
            var own = new LicenseItem(3, 12345, 100156, 4110, 1) { Text = "license:PRO;[net]", FeatureMap = 0x1 };
            var modules = new LicenseItem(3, 12345, 100156, 4110, 1) { Text = "modules:AB", FeatureMap = 0x4 };
            var disabled = new LicenseItem(3, 12345, 100156, 4110, 1) { Text = "modules:Z", FeatureMap = 0x8, Disabled = true };
            var other = new LicenseItem(3, 99, 100156, 4110, 1) { Text = "modules:Q", FeatureMap = 0x10 };
            data.AddLicenseItems(new[] { own, modules, disabled, other });

            // Three of the four items stay in the list. The combined feature map is 0x1 | 0x4 =
            // 0x5, so neither the disabled item nor the item for serial 99 adds its bits or
            // modules. "PRO;[net]" splits into the licence PRO and the bracketed addition net.
            Assert.Equal(3, data.LicenseItems.Count);
            Assert.Equal(0x5u, data.FeatureMapCombined);
            Assert.Equal("PRO", data.License);
            Assert.Equal("net", data.LicenseAdd);
            Assert.Equal("AB", data.Modules);
            Assert.Equal("Lic. PRO [net] ● Nr. 1 ● Mod. AB", data.ToString());
        }
    }

    public class ReduceDataPointsTests
    {
        [Fact]
        public void DouglasPeucker_DropsPointsWithinTolerance()
        {
            // At tolerance 0.5: (3,5) is farthest from the chord (0,0)-(4,0) and is kept. Against
            // (0,0)-(3,5), (2,0) lies about 1.71 away and is kept. Against (0,0)-(2,0), (1,0.1)
            // lies only 0.1 away and is dropped. Null input gives null.
            var points = new float[,] { { 0, 0 }, { 1, 0.1f }, { 2, 0 }, { 3, 5 }, { 4, 0 } };
            var keep = FilterUtils.DouglasPeuckerReduction(points, 0.5);
            Assert.Equal(new[] { true, false, true, true, true }, Flags(keep));
            Assert.Null(FilterUtils.DouglasPeuckerReduction(null, 1));
        }

        [Fact]
        public void DouglasPeucker_KeepsTheCornersOfAClosedPolyline()
        {
            // The first and last points coincide, so the first chord has no length. The corners
            // are still kept, and only (5,0), on the edge from (0,0) to (10,0), is dropped.
            var square = new float[,] { { 0, 0 }, { 5, 0 }, { 10, 0 }, { 10, 10 }, { 0, 10 }, { 0, 0 } };
            var keep = FilterUtils.DouglasPeuckerReduction(square, 0.5);
            Assert.Equal(new[] { true, false, true, true, true, true }, Flags(keep));
        }

        private static bool[] Flags(System.Collections.BitArray bits)
        {
            var result = new bool[bits.Length];
            bits.CopyTo(result, 0);
            return result;
        }
    }
}
