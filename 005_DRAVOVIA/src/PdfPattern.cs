using System;
using System.Drawing;
using System.Drawing.Imaging;

/// <summary>PDF tiling pattern</summary>
internal sealed class PdfPattern : PdfGraphics
{
    /// <summary>Constructor</summary>
    /// <param name="writer">Document PDF</param>
    public PdfPattern(PdfDocument writer) : base(writer, "/Pattern")
    {
        patternStream = writer.CreateID('T');

        SetDictionaryEntry("/PatternType", "1");  //Pattern type (tiling)
        SetDictionaryEntry("/PaintType", "1");      //Colored Tiling
        SetDictionaryEntry("/TilingType", "1");   //Constant Spacing

        // Defaults give a one-unit tile with steps equal to the box, the same as SetUniformBox(1).
        // The setters below overwrite these entries.
        SetDictionaryEntry("/BBox", string.Format(InvariantNumberFormat.NumberFormat, "[0 0 {0} {1}]", new object[] { FormatLength(1), FormatLength(1) }));       //Pattern
        SetDictionaryEntry("/XStep", string.Format(InvariantNumberFormat.NumberFormat, "{0}", new object[] { FormatLength(1) }));     //Pattern Space X
        SetDictionaryEntry("/YStep", string.Format(InvariantNumberFormat.NumberFormat, "{0}", new object[] { FormatLength(1) }));     //Pattern Space Y
    }

    /// <summary>Set the Spacing Type (for choice between speed and size)</summary>
    /// <param name="tiling">Tiling type.</param>
    public void SetTilingType(TilingType tiling)
    {
        // The enum's numeric value is written as is, so its members must match the PDF TilingType
        // values 1 to 3.
        SetDictionaryEntry("/TilingType", ((int)tiling).ToString());
    }

    #region SetSize

    /// <summary>Set the size of the pattern</summary>
    /// <param name="size">Size type.</param>
    public void SetUniformBox(double size)
    {
        SetBoxAndSteps(size, size, size, size);
    }

    /// <summary>Set the size of the pattern</summary>
    /// <param name="width">Largeur.</param>
    /// <param name="height">Hauteur.</param>
    public void SetBox(double width, double height)
    {
        // Steps equal to the box make the tiles meet with neither gap nor overlap.
        SetBoxAndSteps(width, height, width, height);
    }

    /// <summary>Set the size of the pattern</summary>
    /// <param name="width">Width.</param>
    /// <param name="height">Height.</param>
    /// <param name="xStep">Width.</param>
    /// <param name="yStep">Height.</param>
    public void SetBoxAndSteps(double width, double height, double xStep, double yStep)
    {
        // Steps smaller than the box make neighbouring tiles overlap. Larger steps leave gaps
        // between them.
        SetDictionaryEntry("/BBox", string.Format(InvariantNumberFormat.NumberFormat, "[0 0 {0} {1}]", new object[] { FormatLength(width), FormatLength(height) }));
        SetDictionaryEntry("/XStep", string.Format(InvariantNumberFormat.NumberFormat, "{0}", new object[] { FormatLength(xStep) }));
        SetDictionaryEntry("/YStep", string.Format(InvariantNumberFormat.NumberFormat, "{0}", new object[] { FormatLength(yStep) }));
    }

    #endregion

    #region Matrix

    /// <summary>Set the matrix of the pattern retaining the starting position</summary>
    /// <param name="scaleXY">Zoom</param>
    public void SetUniformScale(double scaleXY)
    {
        // Each matrix setter replaces /Matrix whole, so only the last call counts. A scale of 2
        // draws each one-unit tile two units wide.
        SetDictionaryEntry("/Matrix", string.Format(InvariantNumberFormat.NumberFormat, "[{0} 0 0 {0} 0 0]", new object[] { FormatScale(scaleXY) })); //Pattern Matrix of Coordonnées
    }

    /// <summary>Set the matrix of the pattern retaining the starting position</summary>
    /// <param name="scaleX">Zoom horizontal</param>
    /// <param name="scaleY">Zoom vertical</param>
    public void SetScale(double scaleX, double scaleY)
    {
        SetDictionaryEntry("/Matrix", string.Format(InvariantNumberFormat.NumberFormat, "[{0} 0 0 {1} 0 0]", new object[] { FormatScale(scaleX), FormatScale(scaleY) }));
    }

    /// <summary>Set the matrix of the pattern</summary>
    /// <param name="width">Width.</param>
    /// <param name="height">Height.</param>
    /// <param name="scaleX">Zoom horizontal</param>
    /// <param name="scaleY">Zoom vertical</param>
    public void SetScaleAndTranslate(double width, double height, double scaleX, double scaleY)
    {
        // width and height fill the e and f slots, so they move the pattern origin rather than
        // size the tile.
        SetDictionaryEntry("/Matrix", string.Format(InvariantNumberFormat.NumberFormat, "[{0} 0 0 {1} {2} {3}]", new object[] { FormatScale(scaleX), FormatScale(scaleY), FormatLength(width), FormatLength(height) }));
    }

    /// <summary>Set the matrix of the pattern</summary>
    /// <param name="dispMatrixA">Rotation A</param>
    /// <param name="dispMatrixB">Rotation B</param>
    /// <param name="dispMatrixC">Rotation C</param>
    /// <param name="dispMatrixD">Rotation D</param>
    /// <param name="displacementX">Displacement on the X axis</param>
    /// <param name="displacementY">Displacement on the Y axis</param>
    public void SetMatrix(double dispMatrixA, double dispMatrixB, double dispMatrixC, double dispMatrixD, double displacementX, double displacementY)
    {
        // Maps pattern space as x' = a·x + c·y + e and y' = b·x + d·y + f.
        SetDictionaryEntry("/Matrix", string.Format(InvariantNumberFormat.NumberFormat, "[{0} {1} {2} {3} {4} {5}]", new object[] { FormatScale(dispMatrixA), FormatScale(dispMatrixB), FormatScale(dispMatrixC), FormatScale(dispMatrixD), FormatLength(displacementX), FormatLength(displacementY) }));
    }

    #endregion

    #region Demonstration Patterns

    /// <summary>Gets a sample model for Test 2 colors</summary>
    /// <param name="writer">Document PDF</param>
    /// <param name="childZoom">Zoom pattern.</param>
    /// <param name="color">First Color</param>
    /// <param name="colorFill">Second color</param>
    /// <returns>Model</returns>
    public static PdfPattern CreateTwoColorPattern(PdfDocument writer, double childZoom, Color color, Color colorFill)
    {
        PdfPattern pattern = new PdfPattern(writer);

        // This sets a dictionary entry, not graphics state, so it stays outside the
        // SaveState/RestoreState pair.
        pattern.SetUniformScale(childZoom);
        pattern.SaveState();
        pattern.SetLineWidth(0.05);

        pattern.SetStrokeColor(color);
        pattern.SetFillColor(colorFill);

        // Each shape keeps a 0.025 margin, spanning x 0.025 to 0.975 and y 0.025 to 0.475, so
        // neighbours are 0.05 apart.
        pattern.DrawShape(0.025, 0.025, 0.95, 0.45, ShapeKind.ZoneCourbee);
        // The upper row is shifted half a tile. This copy spans x -0.475 to 0.475 and the next one
        // 0.525 to 1.475. Parts outside the 0..1 box are clipped, so the two halves meet across
        // the tile seam.
        pattern.DrawShape(-0.475, 0.525, 0.95, 0.45, ShapeKind.ZoneCourbee);
        pattern.DrawShape(0.525, 0.525, 0.95, 0.45, ShapeKind.ZoneCourbee);

        // Must pair with the SaveState above.
        pattern.RestoreState();

        return pattern;
    }

    /// <summary>Gets a sample model for Test 3 colors</summary>
    /// <param name="writer">Document PDF</param>
    /// <param name="childZoom">Zoom pattern.</param>
    /// <param name="color">First Color</param>
    /// <param name="colorFill">Second color</param>
    /// <param name="colorFill2">Third color</param>
    /// <returns>Model</returns>
    public static PdfPattern CreateThreeColorPattern(PdfDocument writer, double childZoom, Color color, Color colorFill, Color colorFill2)
    {
        PdfPattern pattern = new PdfPattern(writer);

        pattern.SetUniformScale(childZoom);
        pattern.SaveState();
        pattern.SetUniformBox(1);

        // Filling the whole tile first makes the first colour the background, so no part of the
        // tile is left unpainted.
        pattern.SetFillColor(color);
        pattern.DrawShape(0, 0, 1, 1, ShapeKind.Rectangle);

        // Sizes are the two-colour layout shrunk by 1.5: a line width of about 0.033 and shapes of
        // about 0.633 by 0.3.
        pattern.SetLineWidth(0.05 / 1.5);

        // Outlines use the background colour.
        pattern.SetStrokeColor(color);

        pattern.SetFillColor(colorFill);
        // Horizontal shapes start at x 0.0167, y 0.1833. The copies move by ±0.5 in x and +0.5 in
        // y, and the box clips any overflow.
        pattern.DrawShape(0.05 / 3, 0.55 / 3, 0.95 / 1.5, 0.45 / 1.5, ShapeKind.ZoneCourbee);
        pattern.DrawShape(0.05 / 3 - 0.5, 0.55 / 3 + 0.5, 0.95 / 1.5, 0.45 / 1.5, ShapeKind.ZoneCourbee);
        pattern.DrawShape(0.05 / 3 + 0.5, 0.55 / 3 + 0.5, 0.95 / 1.5, 0.45 / 1.5, ShapeKind.ZoneCourbee);

        pattern.SetFillColor(colorFill2);

        // Width and height are swapped for upright shapes that sit between the horizontal ones,
        // e.g. at x 0.6833, y 0.0167.
        pattern.DrawShape(0.55 / 3 + 0.5, 0.05 / 3, 0.45 / 1.5, 0.95 / 1.5, ShapeKind.ZoneCourbee);
        pattern.DrawShape(0.55 / 3, 0.05 / 3 - 0.5, 0.45 / 1.5, 0.95 / 1.5, ShapeKind.ZoneCourbee);
        pattern.DrawShape(0.55 / 3, 0.05 / 3 + 0.5, 0.45 / 1.5, 0.95 / 1.5, ShapeKind.ZoneCourbee);

        pattern.RestoreState();

        return pattern;
    }

    #endregion
}
