using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.DAL;
using IxviLin.Utils.PCF.Enums;
using IxviLin.Utils.PCF.Extensions;
using IxviLin.Wizards.Core2;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;

namespace IxviLin.Utils.PCF
{
    public class PcfExporter : PcfBase
    {
        #region Constants

        private const string _origin_ = "ORIGIN";
        private const string _polydif_ = "POLYDIF";
        private const string _shapeb_ = "SHAPEB";

        #endregion Constants

        #region Variables

        private Dictionary<string, DataTable> _tables;

        private string _unitLength;
        private string _unitStiffness;
        private string _unitWeight;
        private string _unitWeightLength;
        private double _lengthFactor;
        private double _forceFactor;

        #endregion Variables

        public string FileName { get; private set; }
        public string ProjectName { get; private set; }

        /// <summary>
        /// SetUnits must be called before Export, otherwise the header setters receive null units
        /// and throw.
        /// </summary>
        public PcfExporter(PcfData data, string fileName, string projectName) : base(data)
        {
            this.FileName = fileName;
            this.ProjectName = projectName;
        }

        public Results SetUnits(UnitStructure length, UnitStructure force, UnitStructure time)
        {
            //Needed for TESTING!!
            this.GenerateUnits(ref length, ref force);
            //Few lines above are only needed for TESTING!!

            if (length == null || string.IsNullOrEmpty(length.Unit)) return Results.ExportError;
            // Both units must be present; the time unit is not used.
            if (force == null || string.IsNullOrEmpty(force.Unit)) return Results.ExportError;

            switch (length.Unit)
            {
                case "km":
                    this._unitLength = "MM";
                    this._unitWeightLength = "METER";
                    // Lengths are written in millimetres or inches; the factor converts one input
                    // unit, so 1 km is 1,000,000 mm.
                    this._lengthFactor = 1000000;
                    break;
                case "m":
                    this._unitLength = "MM";
                    this._unitWeightLength = "METER";
                    this._lengthFactor = 1000;
                    break;
                case "dm":
                    this._unitLength = "MM";
                    this._unitWeightLength = "METER";
                    this._lengthFactor = 100;
                    break;
                case "cm":
                    this._unitLength = "MM";
                    this._unitWeightLength = "METER";
                    this._lengthFactor = 10;
                    break;
                case "mm":
                    this._unitLength = "MM";
                    this._unitWeightLength = "METER";
                    this._lengthFactor = 1;
                    break;
                case "mi":
                    this._unitLength = "INCH";
                    this._unitWeightLength = "INCH";
                    // Imperial input is written in inches; 1 mile is 63,360 inches and 1 foot is
                    // 12.
                    this._lengthFactor = 63360;
                    break;
                case "yd":
                    this._unitLength = "INCH";
                    this._unitWeightLength = "INCH";
                    this._lengthFactor = 36;
                    break;
                case "ft":
                    this._unitLength = "INCH";
                    this._unitWeightLength = "INCH";
                    this._lengthFactor = 12;
                    break;
                case "in":
                    this._unitLength = "INCH";
                    this._unitWeightLength = "INCH";
                    this._lengthFactor = 1;
                    break;
                default:
                    return Results.ExportError;
            }

            // Metric forces pair with NM stiffness and KGS weight, lbf with LB.FT and LBS.
            switch (force.Unit)
            {
                case "kN":
                    this._unitStiffness = "NM";
                    this._unitWeight = "KGS";
                    this._forceFactor = 1000;
                    break;
                case "N":
                    this._unitStiffness = "NM";
                    this._unitWeight = "KGS";
                    this._forceFactor = 1;
                    break;
                case "tf":
                    this._unitStiffness = "NM";
                    this._unitWeight = "KGS";
                    // Factor to newtons via standard gravity: 1 kgf is 9.80665 N, 1 tf is 9806.65
                    // N.
                    this._forceFactor = 9806.65;
                    break;
                case "kgf":
                    this._unitStiffness = "NM";
                    this._unitWeight = "KGS";
                    this._forceFactor = 9.80665;
                    break;
                case "lbf":
                    this._unitStiffness = "LB.FT";
                    this._unitWeight = "LBS";
                    this._forceFactor = 1;
                    break;
                default:
                    return Results.ExportError;
            }

            return Results.Success;
        }

        /// <summary>
        /// Each step fills _data for the next, so the order matters; the first non-Success result
        /// stops the export and nothing is written.
        /// </summary>
        public Results Export()
        {
            this.GenerateTables();

            Results res = this.CheckPrerequisites();
            if (res != Results.Success) return res;

            res = this.SetHeader();
            if (res != Results.Success) return res;

            res = this.SetPipelineRef();
            if (res != Results.Success) return res;

            res = this.SetComponents();
            if (res != Results.Success) return res;

            res = this.SetEndpoints();
            if (res != Results.Success) return res;

            res = this.SetMaterials();
            if (res != Results.Success) return res;

            res = this.WritePcfFile();

            return res;
        }

        #region Core functions

        private Results CheckPrerequisites()
        {
            return Results.Success;
        }

        private Results SetHeader()
        {
            // Clearing here drops any pipelines or materials from earlier runs, so every export
            // rebuilds the whole model.
            this._data.Clear();
            // The Header constructor drops the last four characters, so the identifier written is
            // "PLE".
            this._data.General = new Header("IXVILIN");
            this._data.General.SetUnitBore(this._unitLength);
            this._data.General.SetUnitCoords(this._unitLength);
            this._data.General.SetUnitBoltDiam(this._unitLength);
            this._data.General.SetUnitBoltLength(this._unitLength);
            // Rotation is always written in radians, whatever the input units.
            this._data.General.SetUnitRotation("RADIANS");
            this._data.General.SetUnitStiffness(this._unitStiffness);
            this._data.General.SetUnitWeight(this._unitWeight);
            this._data.General.SetUnitWeightPerLength(this._unitWeightLength);

            return Results.Success;
        }

        private Results SetPipelineRef()
        {
            //Origin
            Point3D points = new Point3D((double)this._tables[_origin_].Rows[0]["X-S"], (double)this._tables[_origin_].Rows[0]["Y-S"], (double)this._tables[_origin_].Rows[0]["Z-S"]);
            Pipeline pipe = new Pipeline(this.ProjectName.ToUnderscored());
            // Version is null-checked because AssemblyName.Version can be null; the text then ends
            // with " v".
            pipe.AddAttribute("MISC-SPEC1", typeof(PcfExporter).Assembly.GetName().Name + " v" + typeof(PcfExporter).Assembly.GetName().Version?.ToString());
            pipe.AddAttribute("PROJECT-IDENTIFIER", this.ProjectName);
            // Date format is day/month/year; slashes can be replaced by the current culture's date
            // separator.
            pipe.AddAttribute("DATE-DMY", DateTime.Now.ToString("dd/MM/yyyy"));
            // Numbers use the current culture, so a comma decimal separator can appear in the
            // output.
            pipe.AddAttribute("START-CO-ORDS", points.X.ToString() + " " + points.Y.ToString() + " " + points.Z.ToString());

            this._data.Pipelines = new List<Pipeline> { pipe };

            return Results.Success;
        }

        private Results SetComponents()
        {
			Point3D head = null;
			Point3D tail = null;
			Point3D bendHead = null;
			Point3D bendTail = null;
			Point3D bendCenter = null;
			bool bend = false;

			for (int i = 0; i < this._tables[_polydif_].Rows.Count; i++)
			{
				// The first segment starts at the pipeline origin; after a bend it starts at the
				// bend's second tangent point, otherwise at the last tail.
				head = (i == 0) ? this._data.Pipelines[0].Origin : (bend) ? bendTail : tail;

				// Only DX and DY are offsets; Z-N is taken as an absolute value and is never added
				// to.
				tail = new Point3D((double)this._tables[_polydif_].Rows[i]["DX-N"], (double)this._tables[_polydif_].Rows[i]["DY-N"], (double)this._tables[_polydif_].Rows[i]["Z-N"]);
				// After a bend the offset is measured from the bend centre, not from the previous
				// tail.
				tail.X += (bend) ? bendCenter.X : head.X;
				tail.Y += (bend) ? bendCenter.Y : head.Y;

				// A null or zero radius means a straight run.
				if (this._tables[_polydif_].Rows[i]["BENDRAD"] != DBNull.Value && (double)this._tables[_polydif_].Rows[i]["BENDRAD"] > 0)
				{
					bend = true;
					string ident = this._tables[_polydif_].Rows[i]["IDENT"].ToString();
					// The computed point is the bend's intersection point; the pipe then stops at
					// the first tangent point T1 and the bend runs to T2.
					bendCenter = tail;
					// Find needs IDENT as primary key on SHAPEB; a missing row makes row null and
					// the cast below throws.
					DataRow row = this._tables[_shapeb_].Rows.Find(ident);
					tail = new Point3D((double)row["T1-X"], (double)row["T1-Y"], (double)row["T1-Z"]);
					bendHead = tail;
					bendTail = new Point3D((double)row["T2-X"], (double)row["T2-Y"], (double)row["T2-Z"]);
				}
				else
				{
					bend = false;
				}

				this._data.Pipelines[0].Components.Add(this.GeneratePipe(head, tail));

				if (bend)
				{
					// The bend is added right after the pipe leading into it, which keeps
					// components in path order.
					this._data.Pipelines[0].Components.Add(this.GenerateBend(bendHead, bendTail, bendCenter));
				}

			}

			return Results.Success;
        }

        private Results SetEndpoints()
        {
            return Results.Success;
        }

        private Results SetMaterials()
        {
            //Actual implementation require details about the materials, we do not have this at the moment
            //We therefore use placeholders
            Material mat = new Material("1", true);
            mat.AddAttribute("ITEM-CODE", "XXXX");
            mat.AddAttribute("DESCRIPTION", "YYYY");

            this._data.Materials = new List<Material>();
            this._data.Materials.Add(mat);

            return Results.Success;
        }

        private Component GenerateBend(Point3D head, Point3D tail, Point3D centre)
        {
            Component comp = new Component("BEND");
            // Every component and material reference uses identifier 1, tying them all to the
            // single material.
            comp.AddAttribute("COMPONENT-IDENTIFIER", 1.ToString());
            comp.AddAttribute("END-POINT", head.X.ToString() + " " + head.Y.ToString() + " " + head.Z.ToString());
            comp.AddAttribute("END-POINT", tail.X.ToString() + " " + tail.Y.ToString() + " " + tail.Z.ToString());
            comp.AddAttribute("CENTRE-POINT", centre.X.ToString() + " " + centre.Y.ToString() + " " + centre.Z.ToString());
            comp.AddAttribute("SKEY", "PBBW");
            comp.AddAttribute("MATERIAL-IDENTIFIER", 1.ToString());

            return comp;
        }

        private Component GeneratePipe(Point3D head, Point3D tail)
        {
            Component comp = new Component("PIPE");
            comp.AddAttribute("COMPONENT-IDENTIFIER", 1.ToString());
            comp.AddAttribute("END-POINT", head.X.ToString() + " " + head.Y.ToString() + " " + head.Z.ToString());
            comp.AddAttribute("END-POINT", tail.X.ToString() + " " + tail.Y.ToString() + " " + tail.Z.ToString());
            comp.AddAttribute("MATERIAL-IDENTIFIER", 1.ToString());

            return comp;
        }

        public Results WritePcfFile()
        {
            // Overwrites any existing file; ASCII turns non-ASCII characters into '?'.
            StreamWriter writer = new StreamWriter(this.FileName, false, Encoding.ASCII);

            this.WritePcfFilePart(writer, this._data.General.AsText());

            foreach (Pipeline pipe in this._data.Pipelines)
            {
                this.WritePcfFilePart(writer, pipe.AsText());

                foreach (Component comp in pipe.Components)
                {
                    this.WritePcfFilePart(writer, comp.AsText());
                }
            }

            // The MATERIALS keyword must come after every pipeline and component, before the
            // material records.
            writer.WriteLine("MATERIALS");
            foreach (Material mat in this._data.Materials)
            {
                this.WritePcfFilePart(writer, mat.AsText());
            }

            // An exception before Close leaves the file open, because the writer is not in a using
            // block.
            writer.Flush();
            writer.Close();

            return Results.Success;
        }
        private Results WritePcfFilePart(StreamWriter writer, IEnumerable<string> lines)
        {
            foreach (string line in lines)
            {
                writer.WriteLine(line);
            }

            return Results.Success;
        }

        #endregion Core functions

        #region Testing

        /// <summary>
        /// Replaces whatever units the caller passed with millimetres and newtons.
        /// </summary>
        private void GenerateUnits(ref UnitStructure length, ref UnitStructure force)
        {
            length = new UnitStructure(1, "Millimeter", "mm", 1.0);
            force = new UnitStructure(1, "Newton", "N", 1.0);
        }

        /// <summary>
        /// Builds fixed sample tables each time, replacing any previous tables.
        /// </summary>
        private void GenerateTables()
        {
            this._tables = new Dictionary<string, DataTable>();

            DataTable tableOrigin = new DataTable(_origin_);
            tableOrigin.Columns.AddRange(new DataColumn[] { new DataColumn("IDENT", typeof(string)),
                new DataColumn("X-S", typeof(double)), new DataColumn("Y-S", typeof(double)), new DataColumn("Z-S", typeof(double)),
                new DataColumn("SNODE", typeof(int)), new DataColumn("SAX-L", typeof(double)), new DataColumn("SAX-LP", typeof(double))});
            tableOrigin.Rows.Add(new object[] { "start", 0, 12990.4, -2007.2, 1, 0, 0 });
            this._tables.Add(_origin_, tableOrigin);

            DataTable tablePolydif = new DataTable(_polydif_);
            tablePolydif.Columns.AddRange(new DataColumn[] { new DataColumn("IDENT", typeof(string)),
                new DataColumn("DX-N", typeof(double)), new DataColumn("DY-N", typeof(double)), new DataColumn("Z-N", typeof(double)),
                new DataColumn("BENDRAD", typeof(double)), new DataColumn("ETYPE", typeof(string)), new DataColumn("BEND_EL", typeof(double)),
                new DataColumn("PIPE_EL", typeof(double)), new DataColumn("EXT", typeof(int)), new DataColumn("N-KINK", typeof(int)), new DataColumn("L-SEGM", typeof(double))});
            // IDENT is the key, so duplicate idents in a table throw on Add.
            tablePolydif.PrimaryKey = new DataColumn[] { tablePolydif.Columns["IDENT"] };
            tablePolydif.Rows.Add(new object[] { "BEND1", 7500, -12990.4, -2007.2, 9144, null, 300, 600 });
            tablePolydif.Rows.Add(new object[] { "CENTRE", 13750, 00, -2007.2, 0, null, null, 600 });
            tablePolydif.Rows.Add(new object[] { "BEND2", 13750, 00, -2007.2, 9144, null, 300, 600 });
            tablePolydif.Rows.Add(new object[] { "END", 7500, -12990.4, -2007.2, 0, null, null, 600 });
            this._tables.Add(_polydif_, tablePolydif);

            DataTable tableShapeb = new DataTable(_shapeb_);
            tableShapeb.Columns.AddRange(new DataColumn[] { new DataColumn("IDENT", typeof(string)),
                new DataColumn("M-X", typeof(double)), new DataColumn("M-Y", typeof(double)), new DataColumn("M-Z", typeof(double)),
                new DataColumn("T1-X", typeof(double)), new DataColumn("T1-Y", typeof(double)), new DataColumn("T1-Z", typeof(double)),
                new DataColumn("T2-X", typeof(double)), new DataColumn("T2-Y", typeof(double)), new DataColumn("T2-Z", typeof(double))});
            tableShapeb.PrimaryKey = new DataColumn[] { tableShapeb.Columns["IDENT"] };
            tableShapeb.Rows.Add(new object[] { "start", 0, 12990.4, -2007.2, 0, 12990.4, -2007.2, 0, 12990.4, -2007.2 });
            tableShapeb.Rows.Add(new object[] { "BEND1", 12779.29471, 9144, -2007.2, 4860.355532, 4572.005, -2007.2, 12779.29471, 0, -2007.2 });
            tableShapeb.Rows.Add(new object[] { "CENTRE", 21250, 0, -2007.2, 21250, 0, -2007.2, 21250, 0, -2007.2 });
            tableShapeb.Rows.Add(new object[] { "BEND2", 29720.70529, -9144, -2007.2, 29720.70529, 0, -2007.2, 37639.64447, -4572.005, -2007.2 });
            tableShapeb.Rows.Add(new object[] { "END", 42500, -12990.4, -2007.2, 42500, -12990.4, -2007.2, 42500, -12990.4, -2007.2 });
            this._tables.Add(_shapeb_, tableShapeb);
        }

        #endregion Testing
    }
}
