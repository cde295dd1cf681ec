using System;
using System.Collections;

namespace IxviLin.Utils.ReduceDataPoints {
  /// <summary>
  /// Contains methods for simplification of polylines.
  /// </summary>
  public class FilterUtils {
    /// <summary>
    /// Takes a series of points and returns a "compressed" version of the polyline.
    /// The Douglas-Peucker line simplification routine is used to determine which points to keep.
    /// </summary>
    /// <param name="points">(x,y) pairs</param>
    /// <param name="tolerance">Points whose distance to the simplified line is not greater
    /// than this value will be removed.</param>
    /// <returns>A flag for each point telling whether it is kept, or null if no points are given.</returns>
    public static BitArray DouglasPeuckerReduction(
                                       float[,] points, double tolerance)
    {
      if (points == null){ return null; }

      // points.Length counts every element of the n-by-2 array, so halving it gives the number of
      // points. Every flag starts true and the recursion only ever clears flags.
      var pointIndexsToKeep = new BitArray(points.Length / 2, true);

      //Make sure there are enough points to reduce!
      if (points.Length / 2 < 3)
      {
        // With fewer than three points there is no interior point to drop, so all points are kept.
        return pointIndexsToKeep;
      }

      var lastPointToKeep = points.Length / 2 - 1;//The last point to keep
      // A closed polyline ends where it starts: the line from the first to the last point has no
      // length there, so the reduction runs up to the last point that differs from the first.
      while (lastPointToKeep > 0 && points[0, 0] == points[lastPointToKeep, 0] && points[0, 1] == points[lastPointToKeep, 1])
      {
        lastPointToKeep--;
      }

      // The tolerance is squared so that it can be compared with a squared distance, which avoids
      // a square root. The first and last points are never cleared.
      DouglasPeuckerReduction(points, 0, lastPointToKeep,
                              tolerance * tolerance, pointIndexsToKeep);
      return pointIndexsToKeep;
    }

    /// <summary>
    /// Uses a recursive funtion to simplifying a polyline using the Douglas-Peucker algorithm.
    /// </summary>
    /// <param name="points">The x,y pairs to simplify</param>
    /// <param name="firstPoint">The first point to process</param>
    /// <param name="lastPoint">The last point to process</param>
    /// <param name="toleranceSquared">The tolerace squared</param>
    /// <param name="pointIndexsToKeep">BitArray the points to keep.</param>
    private static void DouglasPeuckerReduction(float[,] points, int firstPoint, int lastPoint,
            double toleranceSquared, BitArray pointIndexsToKeep)
    {
      //Make sure there are at least two points to process
      if (firstPoint >= lastPoint)
      {
        return;
      }

      //declare and initialize the variables that we'll need
      var indexFarthest = 0;//Inndex of the point with the longest distance
      var maxDistance = 0f;//max distance between any point between firstPoint and lastPoint and the
                         //line from firstPoint to lastPoint
      var lengthSqr = (points[lastPoint, 1] - points[firstPoint, 1]) *
                         (points[lastPoint, 1] - points[firstPoint, 1]) +
                         (points[lastPoint, 0] - points[firstPoint, 0]) *
                         (points[lastPoint, 0] - points[firstPoint, 0]);
      var a = points[lastPoint, 1] - points[firstPoint, 1];
      var b = points[lastPoint, 0] - points[firstPoint, 0];
      // a*x - b*y + c is the cross product of the segment with the vector to (x,y). It equals the
      // perpendicular distance times the segment length.
      var c = points[lastPoint, 0]*points[firstPoint, 1] -
              points[lastPoint, 1]*points[firstPoint, 0];
      
      //Find the point with the max distance
      for (var i = firstPoint + 1; i < lastPoint; i++)
      {

       // This distance is not divided by the length. The length is the same for every point of
       // this segment, so the ranking is unaffected.
       var distance = Math.Abs(a*points[i, 0] - b*points[i, 1] + c);
        if (distance > maxDistance)
        {
          maxDistance = distance;
          indexFarthest = i;
        }
      }

      // For example, from (0,0) to (4,0) with the point (2,3): a=0, b=4, c=0. The value is |-12| =
      // 12, and 144/16 gives 9, a distance of 3.
      var distanceLineSqrd = ((a*points[indexFarthest, 0] - b*points[indexFarthest, 1] + c)*
              (a*points[indexFarthest, 0] - b*points[indexFarthest, 1] + c)/lengthSqr);
      // indexFarthest stays 0 only when no interior point has a nonzero distance.
      if (distanceLineSqrd > toleranceSquared && indexFarthest != 0)
      {
        //The farthest point is outside the tolerance so it is kept and the line is split at
        //this point and each section is processed independently
        DouglasPeuckerReduction(points, firstPoint, indexFarthest, toleranceSquared, pointIndexsToKeep);
        // The split point is an endpoint of both halves, so it stays kept.
        DouglasPeuckerReduction(points, indexFarthest, lastPoint, toleranceSquared, pointIndexsToKeep);
      }
      else
      {
        //None of the points between firstPoint and lastPoint are outside the
        //tolerance so they all can be discarded
        for (var i = firstPoint + 1; i < lastPoint; i++)
        {
          pointIndexsToKeep[i] = false;
        }
      }
    }
  }
}
