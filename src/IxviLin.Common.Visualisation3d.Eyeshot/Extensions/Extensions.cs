using System;
using devDept.Geometry;
using CorePoint3D = IxviLin.Common.Core.Entities.Point3D;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Extensions;

/// <summary>
/// Conversions between the project's points and Eyeshot's, and the cross vectors that give an
/// element's local frame.
/// </summary>
public static class Extensions
{
    public static Point3D ToEyeshotPoint(this CorePoint3D point) => new Point3D(point.X, point.Y, point.Z);

    public static Point3D ToPoint(this Vector3D vector) => new Point3D(vector.X, vector.Y, vector.Z);

    public static CorePoint3D ToPoint(this Point3D point) => new CorePoint3D(point.X, point.Y, point.Z);

    public static Vector3D ToVector(this CorePoint3D point) => new Vector3D(point.X, point.Y, point.Z);

    /// <summary>
    /// Unit vector perpendicular to the axis and to Z; a vertical axis takes X instead.
    /// </summary>
    public static Vector3D GetCrossZVector(this Vector3D axis)
    {
        var cross = Vector3D.Cross(axis, Vector3D.AxisZ);
        if (cross.Length < 1e-12 * Math.Max(axis.Length, 1))
        {
            return Vector3D.AxisX;
        }
        cross.Normalize();
        return cross;
    }

    public static Vector3D GetCrossVectorNormalized(this Vector3D first, Vector3D second)
    {
        var cross = Vector3D.Cross(first, second);
        cross.Normalize();
        return cross;
    }

    /// <summary>
    /// Rounds the coordinates, keeping the point's name, so nearby points share one key.
    /// </summary>
    public static CorePoint3D ToRounded(this CorePoint3D point, int fractionalDigits = 2) =>
        new CorePoint3D(Math.Round(point.X, fractionalDigits), Math.Round(point.Y, fractionalDigits), Math.Round(point.Z, fractionalDigits)) { Name = point.Name };
}
