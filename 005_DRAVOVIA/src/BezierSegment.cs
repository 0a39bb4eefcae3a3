/*
 * Stores one cubic Bezier segment as a start point, two control points and an end point. The
 * segment can be built from points, from raw coordinates, or from its end points plus controls
 * given as a length ratio and an angle relative to the chord. The static factories return quarter
 * arcs of a circle or an axis-aligned ellipse around (x, y). With y pointing up, each arc runs
 * counterclockwise from one axis point to the next, so First through Fourth chain into a closed
 * shape.
 */
using System;

#region BezierSegment
/// <summary>
/// ベジェ用パラメタクラスです。
/// </summary>
internal sealed class BezierSegment
{
    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="p">始点</param>
    /// <param name="p_2">第1制御点</param>
    /// <param name="p_3">第2制御点</param>
    /// <param name="p_4">終点</param>
    public BezierSegment(Point2D p, Point2D p_2, Point2D p_3, Point2D p_4)
    {
        start = p;
        control1 = p_2;
        control2 = p_3;
        end = p_4;

    }
    /// <summary>
    /// コンストラクタ
    /// </summary>
    public BezierSegment(double x1, double y1, double x2, double y2, double x3, double y3, double x4, double y4)
    {
        start = new Point2D(x1, y1);
        control1 = new Point2D(x2, y2);
        control2 = new Point2D(x3, y3);
        end = new Point2D(x4, y4);
    }
    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="a">始点</param>
    /// <param name="p">第1制御点の長さ比率</param>
    /// <param name="p_2">第1制御点の角度</param>
    /// <param name="p_3">第2制御点の長さ比率</param>
    /// <param name="p_4">第2制御点の角度</param>
    /// <param name="key">終点</param>
    public BezierSegment(Point2D a, double p, double p_2, double p_3, double p_4, Point2D key)
    {
        start = a;
        end = key;

        SegmentMetrics seg = new SegmentMetrics(a, key);
        double la = seg.GetLength();

        // If Same P , return P
        if (la == 0)
        {
            // A zero-length chord has no angle to measure from, so the control points are placed
            // on the end points instead.
            control1 = a;
            control2 = key;
            return;
        }

        // Create Ajast the second or the third point.
        double angle = seg.GetAngle();

        // Each control length is its ratio times the chord length: a ratio of 0.5 on a chord of 10
        // gives 5. That length is laid out at the chord angle plus the given offset, from start
        // for the first control and from end for the second.
        control1 = new Point2D(a, p * la, angle + p_2);
        control2 = new Point2D(key, p_3 * la, angle + p_4);

    }

    public Point2D start;
    public Point2D control1;
    public Point2D control2;
    public Point2D end;

    /// <summary>
    /// 円弧近似用係数
    /// </summary>
    private static double kappa = (Math.Sqrt(2d) - 1d) / 0.75;

    public static BezierSegment QuadrantFirst(double x, double y, double r)
    {
        return new BezierSegment(x + r, y, x + r, y + kappa * r, x + kappa * r, y + r, x, y + r);
    }

    public static BezierSegment QuadrantSecond(double x, double y, double r)
    {
        return new BezierSegment(x, y + r, x - kappa * r, y + r, x - r, y + kappa * r, x - r, y);
    }

    public static BezierSegment QuadrantThird(double x, double y, double r)
    {
        return new BezierSegment(x - r, y, x - r, y - kappa * r, x - kappa * r, y - r, x, y - r);
    }

    public static BezierSegment QuadrantFourth(double x, double y, double r)
    {
        return new BezierSegment(x, y - r, x + kappa * r, y - r, x + r, y - kappa * r, x + r, y);
    }

    /// <summary>
    /// These work like the Quadrant methods but take separate x and y radii, so kappa scales each
    /// axis on its own and the four arcs trace an ellipse.
    /// </summary>
    public static BezierSegment ScaledQuadrantFirst(double x, double y, double rx, double ry)
    {
        return new BezierSegment(x + rx, y, x + rx, y + kappa * ry, x + kappa * rx, y + ry, x, y + ry);
    }

    public static BezierSegment ScaledQuadrantSecond(double x, double y, double rx, double ry)
    {
        return new BezierSegment(x, y + ry, x - kappa * rx, y + ry, x - rx, y + kappa * ry, x - rx, y);
    }

    public static BezierSegment ScaledQuadrantThird(double x, double y, double rx, double ry)
    {
        return new BezierSegment(x - rx, y, x - rx, y - kappa * ry, x - kappa * rx, y - ry, x, y - ry);
    }

    public static BezierSegment ScaledQuadrantFourth(double x, double y, double rx, double ry)
    {
        return new BezierSegment(x, y - ry, x + kappa * rx, y - ry, x + rx, y - kappa * ry, x + rx, y);
    }
}
#endregion
