/*
 * Central defaults shared by the 3D pipe visualisation: colours, a font name, sizing coefficients,
 * and the table, column and layer lists that other code checks data against. The static fields are
 * initialised in the order written. That order matters because NodeLabelColor copies YellowColor,
 * and PreferredSetOfTables is built from MandatoryTables and OptionalTables, which are declared
 * above it.
 */
namespace IxviLin.Common.Visualisation3d.Core
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Linq;
    using IxviLin.Common.DAL;
    using Enums;
    public static class Constants
    {
        public const float DefaultDiamaterCoefficient = 0.5f;

        public const int NrOfPointsInCircleDisplaced = 24;

        public const int DefaultDisplacementFactor = 1;

        public const double AutoCenterlineLimit = 2.7;

        public static readonly Color OutOfRangeColor = Color.Purple;

        /// <summary>
        /// Entries are upper case. IsElementOrNode upper-cases its input before the lookup, but
        /// IsVisualisationEnabledColumn does not, so "elem" matches only the first.
        /// </summary>
        public static readonly List<String> ElementOrNodeColumns = new List<String> { "ELEM", "NODE" };

        public static Color DefaultPipeColor = Color.LightGray;

        public static Color DefaultCenterlineColor = Color.DarkSlateGray;

        public static Color YellowColor = Color.FromArgb(242, 242, 0);

        public static Color ElasticBendColor = Color.BlueViolet;

        public static Color DefaultLabelColor = Color.LightCyan;

        public static Color PolygonLabelColor = Color.LightSkyBlue;

        public static Color NodeLabelColor = YellowColor;

        public static double IndicatorsDeltaRadius = 1.2;

        public static string CommonFont = "Microsoft Sans Serif";

        public static IEnumerable<TableName> MandatoryTables = new List<TableName>
            {
                TableName.Elemnts,
                TableName.Nodes,
                TableName.Origin
            };

        public static IEnumerable<TableName> OptionalTables = new List<TableName>
            {
                TableName.PipeDim,
                TableName.PipeMat,
                TableName.Conists,
                TableName.Condata,
                TableName.Clasect,
                TableName.ShapeB,
                TableName.ShapeP,
                TableName.Condi
            };

        /// <summary>
        /// Union keeps first occurrences and drops repeats, giving the mandatory tables, then the
        /// optional ones, then Hangers and HgFace, in that order.
        /// </summary>
        public static List<TableName> PreferredSetOfTables =
            MandatoryTables.Union(OptionalTables.Union(new List<TableName> { TableName.Hangers, TableName.HgFace })).ToList();


        public static List<LayerType> StandAloneLabelTypes = new List<LayerType>
            {
                LayerType.Constraints,
                LayerType.Connections,
                LayerType.BendIndicators
            };
    }
}
