/*
 * Exports the idents that PcfProcessor puts in the shared PcfData and prints components to the
 * console. ExportCsv writes one X,Y,Z line per ident. ExportPlt writes the same points into a
 * gnuplot script with axis ranges fitted to them. Both need at least one ident, add the extension
 * when it is missing, overwrite an existing file and report write failures through the inherited
 * Error call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

using IxviLin.Common.Core.Extensions;
using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF
{
    public class PcfUtilities : PcfBase
    {
        public PcfUtilities(PcfData data) : base(data)
        {

        }

        public Results ExportCsv(string location)
        {
            // With no idents this returns ExportError without calling Error, so no message is
            // recorded.
            if (_data.Idents.Count < 1) return Results.ExportError;

            try
            {
                // The extension test ignores case: "route.CSV" is kept, while "route" becomes
                // "route.csv".
                if (!location.ToLowerInvariant().EndsWith(".csv"))
                    location += ".csv";
                var sw = new System.IO.StreamWriter(location, false);

                foreach (var item in _data.Idents)
                {
                    // An ident whose text form is empty gives a blank line instead of coordinates.
                    if (item.ToString() == "")
                        sw.WriteLine();
                    else
                        sw.WriteLine($"{item.Coordinates.X.RoundTo4Digits()},{item.Coordinates.Y.RoundTo4Digits()},{item.Coordinates.Z.RoundTo4Digits()}");
                }
                sw.Close();
            }
            catch (Exception ex)
            {
                return Error(Results.ExportError, $"Unable to write data to '{location}'", ex.Message);
            }
            return Results.Success;
        }

        public Results ExportPlt(string location)
        {
            if (_data.Idents.Count < 1) return Results.ExportError;

            try
            {
                if (!location.ToLowerInvariant().EndsWith(".plt"))
                    location += ".plt";
                var sw = new System.IO.StreamWriter(location, false);

                // Bounds start inverted so the first point sets both minimum and maximum; blank
                // idents do not touch them.
                double maxX = double.MinValue, minX = double.MaxValue;
                double maxY = double.MinValue, minY = double.MaxValue;
                double maxZ = double.MinValue, minZ = double.MaxValue;

                sw.WriteLine("#!/gnuplot");
                sw.WriteLine("GNUTERM = \"windows\"");
                // Points go into an inline data block ended by "EOD", which the splot command
                // below reads as $data.
                sw.WriteLine("$data << EOD");
                foreach (var item in _data.Idents)
                {
                    if (item.ToString() == "")
                        sw.WriteLine();
                    else
                    {
                        sw.WriteLine($"{item.Coordinates.X.RoundTo4Digits()},{item.Coordinates.Y.RoundTo4Digits()},{item.Coordinates.Z.RoundTo4Digits()}");
                        if (item.Coordinates.X > maxX) maxX = item.Coordinates.X;
                        if (item.Coordinates.X < minX) minX = item.Coordinates.X;
                        if (item.Coordinates.Y > maxY) maxY = item.Coordinates.Y;
                        if (item.Coordinates.Y < minY) minY = item.Coordinates.Y;
                        if (item.Coordinates.Z > maxZ) maxZ = item.Coordinates.Z;
                        if (item.Coordinates.Z < minZ) minZ = item.Coordinates.Z;
                    }
                }
                sw.WriteLine("EOD");

                // An axis on which every point has the same value would get a zero-width range, so
                // it is widened by 1 each way: all Z at 5 gives zrange [4:6].
                if (maxX - minX < 1e-11)
                {
                    maxX += 1.0;
                    minX -= 1.0;
                }
                if (maxY - minY < 1e-11)
                {
                    maxY += 1.0;
                    minY -= 1.0;
                }
                if (maxZ - minZ < 1e-11)
                {
                    maxZ += 1.0;
                    minZ -= 1.0;
                }

                sw.WriteLine("set datafile separator \",\"");
                sw.WriteLine("set xrange [" + (minX).RoundTo4Digits() + ":" + (maxX).RoundTo4Digits() + "]");
                sw.WriteLine("set yrange [" + (minY).RoundTo4Digits() + ":" + (maxY).RoundTo4Digits() + "]");
                sw.WriteLine("set zrange [" + (minZ).RoundTo4Digits() + ":" + (maxZ).RoundTo4Digits() + "]");
                sw.WriteLine("set ticslevel 0.1");
                sw.WriteLine("set view 135,315,0.75,2");
                sw.WriteLine("splot $data using 1:2:3 with linespoints");
                sw.WriteLine("# EOF");
                sw.Close();
            }
            catch (Exception ex)
            {
                return Error(Results.ExportError, $"Unable to write data to '{location}'", ex.Message);
            }
            return Results.Success;
        }

        /// <summary>
        /// Joins each component's AsText fields with ';', one component per line, prints them in
        /// one call and returns Success.
        /// </summary>
        internal static Results ToConsole(List<Component> components)
        {
            string result = "";
            foreach (var component in components)
            {
                result += string.Join(";", component.AsText().ToArray()) + Environment.NewLine;
            }
            Console.WriteLine(result);
            return Results.Success;
        }

    }
}
