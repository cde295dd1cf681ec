/*
 * Reads typed values out of result table rows: a node's translations and rotations, an element's
 * type and radius, and a node number.
 */
using System;
using System.Data;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;

namespace IxviLin.Common.Visualisation3d.Core.Extensions
{
    public static class VisualisationDataRowExtensions
    {
        public static DisplacementData ParseDisplacementRow(this DataRow displacementRow)
        {
            // Translations come from the U-X, U-Y and U-Z columns and rotations from PHI-X, PHI-Y
            // and PHI-Z. Any cell that GetDoubleOrNull returns null for stays null, and IsDataFull
            // then reads false.
            return new DisplacementData
            {
                TranslationX = displacementRow.GetDoubleOrNull("U-X"),
                TranslationY = displacementRow.GetDoubleOrNull("U-Y"),
                TranslationZ = displacementRow.GetDoubleOrNull("U-Z"),
                RotationX = displacementRow.GetDoubleOrNull("PHI-X"),
                RotationY = displacementRow.GetDoubleOrNull("PHI-Y"),
                RotationZ = displacementRow.GetDoubleOrNull("PHI-Z"),
                NodeNr = displacementRow.ParseNode()
            };
        }

        public static DetailedElementType GetElementType(this DataRow row)
        {
            // The TYPE text is trimmed and its first letter capitalised before Enum.Parse, so
            // padded text still parses. Text that names no DetailedElementType member makes
            // Enum.Parse throw ArgumentException.
            return (DetailedElementType)Enum.Parse(typeof(DetailedElementType), row["TYPE"].ToString().Trim().CapitalizeFirstLetter());
        }

        public static double? GetRadius(this DataRow row)
        {
            return row.GetDoubleOrNull("RADIUS");
        }
        
        public static int ParseNode(this DataRow row)
        {
            return row["NODE"].GetInt();
        }
    }
}
