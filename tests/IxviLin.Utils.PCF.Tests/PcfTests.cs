/*
 * Imports PCF piping files through the PcfInterface wizard into project tables and exports them
 * again with PcfExporter. It also checks that import, pipeline selection and processing report the
 * expected Results for faulty or degenerate input. Import gives the wizard a table array whose
 * table of tables marks each route table "E". The wizard fills the route tables and updates those
 * statuses. Temporary files get random names, so tests do not collide.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using IxviLin.Utils.PCF;
using IxviLin.Utils.PCF.Enums;
using IxviLin.Wizards.Core2;
using Xunit;

namespace IxviLin.Utils.PCF.Tests
{
    public class PcfTests
    {
        private const string Header = "ISOGEN-FILES ISOGEN.FLS\nUNITS-BORE MM\nUNITS-CO-ORDS MM\nUNITS-BOLT-DIA MM\nUNITS-BOLT-LENGTH MM\nUNITS-WEIGHT KGS\n";

        private const string TwoPipelines = Header +
            "PIPELINE-REFERENCE A-100\n    START-CO-ORDS 100 0 0\nPIPE\n    END-POINT 100 0 0 100\n    END-POINT 100 800 0 100\n" +
            "PIPELINE-REFERENCE B-200\n    START-CO-ORDS 0 0 0\nPIPE\n    END-POINT 0 0 0 200\n    END-POINT 2000 0 0 200\n" +
            "BEND\n    END-POINT 2000 0 0 200\n    END-POINT 2500 500 0 200\n    CENTRE-POINT 2500 0 0 200\n    SKEY BEBW\n    BEND-RADIUS 500\n" +
            "PIPE\n    END-POINT 2500 500 0 200\n    END-POINT 2500 3000 0 200\nMATERIALS\nMATERIAL-IDENTIFIER 1\n    DESCRIPTION PIPE\n";

        private static string WriteFile(string text)
        {
            string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".pcf");
            File.WriteAllText(path, text);
            return path;
        }

        private static DataTable Table(string name, params string[] columns)
        {
            var table = new DataTable(name);
            // IDENT, ShortName and Status columns are text; every other column is double.
            foreach (string column in columns) table.Columns.Add(column, column == "IDENT" || column == "ShortName" || column == "Status" ? typeof(string) : typeof(double));
            return table;
        }

        /// <summary>
        /// The project's tables as the host hands them over, and the import of the given file into them.
        /// </summary>
        private static DataTable[] Import(string path)
        {
            var tables = new[] { Table("di_ORIGIN", "IDENT", "X-S", "Y-S", "Z-S"), Table("di_POLYDIF", "IDENT", "DX-N", "DY-N", "Z-N", "BENDRAD"),
                Table("di_DIAM", "IDENT", "DOUT"), Table("TableOfTables", "ShortName", "Status") };
            foreach (string name in new[] { "ORIGIN", "POLYDIF", "DIAM" }) tables[3].Rows.Add(name, "E");
            var wizard = new PcfInterface { PathFileName = path };
            // SetTables takes the array by reference, so the wizard may replace it. Import returns
            // whatever the variable holds afterwards.
            wizard.SetTables(ref tables);
            Assert.Empty(wizard.WhatTablesAreNeeded());
            Assert.Equal(WizardResult.Success, wizard.RunWizard());
            return tables;
        }

        private static string Rows(DataTable table)
        {
            return string.Join(";", table.Rows.Cast<DataRow>().Select(r => string.Join(" ", r.ItemArray)));
        }

        [Fact]
        public void Import_OfTheChosenPipeline_FillsTheRouteTables_AndExportImportsBackToTheSameRoute()
        {
            // FormSelect asks which pipelines to import: choose the second one, as a user would.
            var timer = new Timer { Interval = 100 };
            // The import opens FormSelect and waits on it. This timer ticks on the same thread
            // while the dialog runs: it finds the dialog, stops itself, picks the second pipeline
            // and presses OK.
            timer.Tick += (s, e) =>
            {
                Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Name == "FormSelect");
                if (form == null) return;
                timer.Stop();
                ((CheckBox)form.Controls["ChkPipeline1"]).Checked = false;
                ((CheckBox)form.Controls["ChkPipeline2"]).Checked = true;
                ((Button)form.Controls["BtnOK"]).PerformClick();
            };
            timer.Start();
            DataTable[] tables = Import(WriteFile(TwoPipelines));

            // Only B-200 is imported, and its start (0,0,0) becomes the origin. POLYDIF holds the
            // differences between corner points, the bend's corner being the CENTRE-POINT
            // (2500,0,0). The route goes from (0,0) to (2500,0) with bend radius 500, then to the
            // end at (2500,3000): 0 along X and 3000 along Y. Every row has bore 200, and each
            // status goes from "E" to "D".
            Assert.Equal("Pipe1 0 0 0", Rows(tables[0]));
            Assert.Equal("Bend^1 2500 0 0 500;End 0 3000 0 0", Rows(tables[1]));
            Assert.Equal("Pipe1 200;Bend^1 200;End 200", Rows(tables[2]));
            Assert.Equal("D D D", string.Join(" ", tables[3].Rows.Cast<DataRow>().Select(r => r["Status"])));

            string exported = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".pcf");
            // Exporting the route in millimetres and importing it again must give the same origin
            // and route rows.
            var exporter = new PcfExporter(new PcfData(), exported, "Test project");
            exporter.SetTables(tables[0], tables[1]);
            Assert.Equal(Results.Success, exporter.SetUnits(new UnitStructure(1, "Millimeter", "mm", 0.001), new UnitStructure(1, "Newton", "N", 1.0), null));
            Assert.Equal(Results.Success, exporter.Export());

            DataTable[] again = Import(exported);
            Assert.Equal(Rows(tables[0]), Rows(again[0]));
            Assert.Equal(Rows(tables[1]), Rows(again[1]));
        }

        [Fact]
        public void Import_OfAFileWithAFaultyHeader_ReturnsFaultyHeader()
        {
            // An unknown unit on UNITS-CO-ORDS fails the header check.
            string path = WriteFile("ISOGEN-FILES ISOGEN.FLS\nUNITS-BORE MM\nUNITS-CO-ORDS FURLONG\nPIPELINE-REFERENCE A\n");
            Assert.Equal(Results.FaultyHeader, new PcfImporter(new PcfData(), path).Import());
        }

        [Theory]
        [InlineData("MATERIALS\n    DESCRIPTION PIPE\n")]
        [InlineData("MATERIALS\nNONSENSE 1\nMATERIAL-IDENTIFIER 1\n    DESCRIPTION PIPE\n")]
        public void Import_OfAFaultyMaterial_ReturnsFaultyMaterial(string materials)
        {
            // A DESCRIPTION before any MATERIAL-IDENTIFIER, or an unknown keyword in the materials
            // block, is a faulty material.
            string path = WriteFile(Header + "PIPELINE-REFERENCE A\nPIPE\n    END-POINT 0 0 0 100\n    END-POINT 10 0 0 100\n" + materials);
            Assert.Equal(Results.FaultyMaterial, new PcfImporter(new PcfData(), path).Import());
        }

        [Fact]
        public void Processing_OfAFileOfOnlyBolts_Ends()
        {
            var data = new PcfData();
            Assert.Equal(Results.Success, new PcfImporter(data, WriteFile(Header + "PIPELINE-REFERENCE A\nBOLT\n    BOLT-DIA 16\nBOLT\n    BOLT-DIA 16\n")).Import());
            Assert.Equal(Results.Success, new PipelineSelector(data, false).Select());
            // Processing runs on a task with a ten-second wait, so a hang fails the test. A file
            // of only bolts still imports and selects, but processing returns ProcessError.
            Task<Results> processing = Task.Run(() => new PcfProcessor(data).Process());
            Assert.True(processing.Wait(10000));
            Assert.Equal(Results.ProcessError, processing.Result);
        }
    }
}
