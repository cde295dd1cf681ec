/*
 * Converts a pipe route stored in project DataTables into a PCF text file. The caller supplies the
 * tables with SetTables and the units with SetUnits, then calls Export. Export rebuilds the shared
 * PcfData step by step (header, one pipeline, its pipe and bend components, one material) and
 * writes the file. The first step that does not return Success stops the chain. Every coordinate
 * and radius read from the tables is multiplied by the length factor, so the file is in
 * millimetres or inches.
 */
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.DAL;
using IxviLin.Common.DAL.Extensions;
using IxviLin.Utils.PCF.Enums;
using IxviLin.Utils.PCF.Extensions;
using IxviLin.Wizards.Core2;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Text;

namespace IxviLin.Utils.PCF
{
    public class PcfExporter : PcfBase
    {
        #region Constants

        /// <summary>
        /// Keys into _tables: ORIGIN gives the start point, POLYDIF the route rows and SHAPEB the
        /// optional bend tangent points.
        /// </summary>
        private const string _origin_ = "ORIGIN";
        private const string _polydif_ = "POLYDIF";
        private const string _shapeb_ = "SHAPEB";

        #endregion Constants

        #region Variables

        /// <summary>
        /// Export indexes ORIGIN and POLYDIF directly, so if either is missing it throws
        /// KeyNotFoundException.
        /// </summary>
        private Dictionary<string, DataTable> _tables;

        private string _unitLength;
        private string _unitStiffness;
        private string _unitWeight;
        private string _unitWeightLength;
        /// <summary>
        /// Multiplier from the project length unit to the PCF unit. For example, "m" gives 1000, so
        /// a stored 2.5 is written as 2500 MM.
        /// </summary>
        private double _lengthFactor;
        /// <summary>
        /// The force unit in newtons for the metric choices (for example 9.80665 for kgf), and 1
        /// for lbf.
        /// </summary>
        private double _forceFactor;

        #endregion Variables

        public string FileName { get; private set; }
        public string ProjectName { get; private set; }

        /// <summary>
        /// Takes the project's tables by their short name (di_ORIGIN as ORIGIN): ORIGIN and POLYDIF,
        /// and SHAPEB where the bends' tangent points have been computed.
        /// </summary>
        public void SetTables(params DataTable[] tables)
        {
            this._tables = new Dictionary<string, DataTable>();
            // Each call replaces all earlier tables. Two tables with the same short name make
            // Dictionary.Add throw ArgumentException.
            foreach (DataTable table in tables) this._tables.Add(table.TableName.TableNameOnly(), table);
        }

        /// <summary>
        /// SetTables and SetUnits must be called before Export, otherwise the header setters receive null units
        /// and throw.
        /// </summary>
        public PcfExporter(PcfData data, string fileName, string projectName) : base(data)
        {
            this.FileName = fileName;
            this.ProjectName = projectName;
        }

        public Results SetUnits(UnitStructure length, UnitStructure force, UnitStructure time)
        {
            // Matching below is case-sensitive, so "M" or "Mm" returns ExportError.
            if (length == null || string.IsNullOrEmpty(length.Unit)) return Results.ExportError;
            if (force == null || string.IsNullOrEmpty(force.Unit)) return Results.ExportError;

            // Metric lengths map to MM with the factor to millimetres, and imperial ones to INCH
            // with the factor to inches. For example, "ft" gives 12, so 10 ft is written as 120.
            switch (length.Unit)
            {
                case "km":
                    this._unitLength = "MM";
                    this._unitWeightLength = "METER";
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

            // If the length unit was accepted but this one is not, the length fields stay changed
            // even though ExportError is returned.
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
        /// The order matters: SetHeader clears the data, SetPipelineRef creates the pipeline that
        /// SetComponents appends to, and SetMaterials creates material 1, which every component
        /// names. Exceptions from the steps propagate instead of becoming a Results value.
        /// </summary>
        public Results Export()
        {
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
            // Clearing first discards what any earlier Export left, so each run writes only its
            // own data.
            this._data.Clear();
            this._data.General = new Header("IXVILIN");
            this._data.General.SetUnitBore(this._unitLength);
            this._data.General.SetUnitCoords(this._unitLength);
            this._data.General.SetUnitBoltDiam(this._unitLength);
            this._data.General.SetUnitBoltLength(this._unitLength);
            this._data.General.SetUnitRotation("RADIANS");
            this._data.General.SetUnitStiffness(this._unitStiffness);
            this._data.General.SetUnitWeight(this._unitWeight);
            this._data.General.SetUnitWeightPerLength(this._unitWeightLength);

            return Results.Success;
        }

        private Results SetPipelineRef()
        {
            //Origin
            Point3D points = new Point3D((double)this._tables[_origin_].Rows[0]["X-S"], (double)this._tables[_origin_].Rows[0]["Y-S"], (double)this._tables[_origin_].Rows[0]["Z-S"]).Multiply(this._lengthFactor);
            // The start point is the first ORIGIN row's X-S, Y-S and Z-S, scaled. An empty table,
            // or a null or non-double cell, throws here. The pipeline is named through
            // ToUnderscored, while PROJECT-IDENTIFIER keeps the name as given.
            Pipeline pipe = new Pipeline(this.ProjectName.ToUnderscored());
            pipe.AddAttribute("MISC-SPEC1", typeof(PcfExporter).Assembly.GetName().Name + " v" + typeof(PcfExporter).Assembly.GetName().Version?.ToString());
            pipe.AddAttribute("PROJECT-IDENTIFIER", this.ProjectName);
            pipe.AddAttribute("DATE-DMY", DateTime.Now.ToString("dd/MM/yyyy"));
            pipe.AddAttribute("START-CO-ORDS", Coords(points));

            // SetComponents starts the route from this single pipeline's Origin.
            this._data.Pipelines = new List<Pipeline> { pipe };

            return Results.Success;
        }

        private Results SetComponents()
        {
			// Route state carried from row to row. After a bend row, bendCenter (the intersection
			// point) and bendTail (the second tangent point) decide where the next pipe starts and
			// what its offsets are measured from.
			Point3D head = null;
			Point3D tail = null;
			Point3D bendHead = null;
			Point3D bendTail = null;
			Point3D bendCenter = null;
			bool bend = false;
			double bendRadius = 0;

			// Each row yields one PIPE, and a row with a positive BENDRAD also yields a BEND, so n
			// rows give between n and 2n components, in route order.
			for (int i = 0; i < this._tables[_polydif_].Rows.Count; i++)
			{
				// The previous route point: the origin, the last bend's intersection point or the
				// last tail.
				Point3D previous = (i == 0) ? this._data.Pipelines[0].Origin : (bend) ? bendCenter : tail;
				// A pipe after a bend starts at the bend's second tangent point, so the straight
				// does not overlap the arc.
				head = (i == 0) ? this._data.Pipelines[0].Origin : (bend) ? bendTail : tail;

				// DX-N and DY-N are added to the X and Y of the previous point, or of the
				// intersection point after a bend, but Z-N is taken as an absolute height. For
				// example, head (1000,0,0) with DX-N 2, DY-N 0, Z-N 0.5 and factor 1000 gives tail
				// (3000,0,500).
				tail = new Point3D((double)this._tables[_polydif_].Rows[i]["DX-N"], (double)this._tables[_polydif_].Rows[i]["DY-N"], (double)this._tables[_polydif_].Rows[i]["Z-N"]).Multiply(this._lengthFactor);
				tail.X += (bend) ? bendCenter.X : head.X;
				tail.Y += (bend) ? bendCenter.Y : head.Y;

				// The DBNull check must come first, because casting DBNull to double throws.
				if (this._tables[_polydif_].Rows[i]["BENDRAD"] != DBNull.Value && (double)this._tables[_polydif_].Rows[i]["BENDRAD"] > 0)
				{
					bend = true;
					string ident = this._tables[_polydif_].Rows[i]["IDENT"].ToString();
					// On a bend row, the computed point is the intersection of the two straights;
					// it becomes CENTRE-POINT and the base for the next row's offsets.
					bendCenter = tail;
					bendRadius = (double)this._tables[_polydif_].Rows[i]["BENDRAD"] * this._lengthFactor;
					// Find needs IDENT as primary key on SHAPEB. Without a SHAPEB row (the bend
					// shape not computed) the tangent points follow from the radius and the
					// neighbouring route points.
					DataRow row = this._tables.ContainsKey(_shapeb_) ? this._tables[_shapeb_].Rows.Find(ident) : null;
					if (row == null)
					{
						// This path needs the following row to find the outgoing direction. The
						// next point is built by the same rule: X and Y offset from the
						// intersection, Z absolute.
						DataRow next = this._tables[_polydif_].Rows[i + 1];
						Point3D after = new Point3D((double)next["DX-N"] * this._lengthFactor + bendCenter.X, (double)next["DY-N"] * this._lengthFactor + bendCenter.Y, (double)next["Z-N"] * this._lengthFactor);
						// Overwrites tail with the first tangent point, so the pipe added below
						// stops where the bend begins.
						Tangents(previous, bendCenter, after, bendRadius, out tail, out bendTail);
					}
					else
					{
						// SHAPEB points are absolute coordinates and are only scaled, not offset.
						tail = new Point3D((double)row["T1-X"], (double)row["T1-Y"], (double)row["T1-Z"]).Multiply(this._lengthFactor);
						bendTail = new Point3D((double)row["T2-X"], (double)row["T2-Y"], (double)row["T2-Z"]).Multiply(this._lengthFactor);
					}
					bendHead = tail;
				}
				else
				{
					bend = false;
				}

				this._data.Pipelines[0].Components.Add(this.GeneratePipe(head, tail));

				if (bend)
				{
					this._data.Pipelines[0].Components.Add(this.GenerateBend(bendHead, bendTail, bendCenter, bendRadius));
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

        /// <summary>
        /// The tangent points of a bend of the given radius at the intersection point ip of the
        /// lines from p0 and to p2: each lies radius * tan(deflection / 2) from ip.
        /// </summary>
        private static void Tangents(Point3D p0, Point3D ip, Point3D p2, double radius, out Point3D t1, out Point3D t2)
        {
            // For example, p0 (0,0,0), ip (1000,0,0), p2 (1000,1000,0) and radius 500 give cos 0,
            // a 90 degree deflection and t = 500, so t1 is (500,0,0) and t2 is (1000,500,0).
            // Clamping keeps Acos defined when rounding pushes cos just past 1. A zero-length leg
            // divides by zero and gives NaN coordinates.
            double l1 = Calc.Length(p0, ip), l2 = Calc.Length(ip, p2);
            double cos = ((ip.X - p0.X) * (p2.X - ip.X) + (ip.Y - p0.Y) * (p2.Y - ip.Y) + (ip.Z - p0.Z) * (p2.Z - ip.Z)) / (l1 * l2);
            double t = radius * Math.Tan(Math.Acos(Math.Max(-1.0, Math.Min(1.0, cos))) / 2);
            t1 = new Point3D(ip.X - (ip.X - p0.X) * t / l1, ip.Y - (ip.Y - p0.Y) * t / l1, ip.Z - (ip.Z - p0.Z) * t / l1);
            t2 = new Point3D(ip.X + (p2.X - ip.X) * t / l2, ip.Y + (p2.Y - ip.Y) * t / l2, ip.Z + (p2.Z - ip.Z) * t / l2);
        }

        /// <summary>
        /// A point as PCF text, in the invariant culture.
        /// </summary>
        private static string Coords(Point3D p)
        {
            // For example, (1.5, 2, 0) becomes "1.5 2 0" whatever the machine's culture.
            return string.Format(CultureInfo.InvariantCulture, "{0} {1} {2}", p.X, p.Y, p.Z);
        }

        private Component GenerateBend(Point3D head, Point3D tail, Point3D centre, double radius)
        {
            Component comp = new Component("BEND");
            // Every component gets identifier 1 and MATERIAL-IDENTIFIER 1; the latter matches the
            // material reference built by SetMaterials.
            comp.AddAttribute("COMPONENT-IDENTIFIER", 1.ToString());
            comp.AddAttribute("END-POINT", Coords(head));
            comp.AddAttribute("END-POINT", Coords(tail));
            comp.AddAttribute("CENTRE-POINT", Coords(centre));
            comp.AddAttribute("BEND-RADIUS", radius.ToString(CultureInfo.InvariantCulture));
            comp.AddAttribute("SKEY", "PBBW");
            comp.AddAttribute("MATERIAL-IDENTIFIER", 1.ToString());

            return comp;
        }

        private Component GeneratePipe(Point3D head, Point3D tail)
        {
            Component comp = new Component("PIPE");
            comp.AddAttribute("COMPONENT-IDENTIFIER", 1.ToString());
            comp.AddAttribute("END-POINT", Coords(head));
            comp.AddAttribute("END-POINT", Coords(tail));
            comp.AddAttribute("MATERIAL-IDENTIFIER", 1.ToString());

            return comp;
        }

        public Results WritePcfFile()
        {
            // Overwrites any existing file. ASCII encoding turns characters outside ASCII, such as
            // any in the project name, into '?'.
            StreamWriter writer = new StreamWriter(this.FileName, false, Encoding.ASCII);

            // Writes the header, then each pipeline followed by its components, then a MATERIALS
            // line and the material blocks. Export must have filled General, Pipelines and
            // Materials first.
            this.WritePcfFilePart(writer, this._data.General.AsText());

            foreach (Pipeline pipe in this._data.Pipelines)
            {
                this.WritePcfFilePart(writer, pipe.AsText());

                foreach (Component comp in pipe.Components)
                {
                    this.WritePcfFilePart(writer, comp.AsText());
                }
            }

            writer.WriteLine("MATERIALS");
            foreach (Material mat in this._data.Materials)
            {
                this.WritePcfFilePart(writer, mat.AsText());
            }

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
    }
}
