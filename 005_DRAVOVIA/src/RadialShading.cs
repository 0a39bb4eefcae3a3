using System;

/// <summary>
/// PDF shading type 3 (radial) in DeviceRGB, whose colours come from the sampled function passed to
/// the constructor.
/// </summary>
internal sealed class RadialShading : PdfObject
{

    // Constructeur
    public RadialShading(PdfDocument xref, double X0, double Y0, double Size, double Index, SampledShadingFunction Start) :
            base(xref, false)  // Appelle le constructeur parent
    {
        this.name = xref.GetNextName('R');

        this.SetEntry("/ColorSpace", "/DeviceRGB");

        this.SetEntry("/ShadingType", "3");

        // Points de délimitation
        this.SetEntry("/BBox", string.Format(InvariantNumberFormat.NumberFormat, "[{0} {1} {2} {3}]", this.ScaleValue(X0), this.ScaleValue(Y0), this.ScaleValue(X0 + Size), this.ScaleValue(Y0 + Index)));

        // Coordonnées du centre du dégradé
        this.SetEntry("/Coords", string.Format(InvariantNumberFormat.NumberFormat, "[{0} {1} {2} {0} {1} 0]", this.ScaleValue(X0 + Size / 2.0), this.ScaleValue(Y0 + Index / 2.0), this.ScaleValue(System.Math.Sqrt(Size * Size + Index * Index) / 2.0)));

        this.SetReference("/Function", Start);
    }


    // Procédures

    public void SetCircle(double Ox, double Oy, double R)
    {
        this.SetEntry("/Coords", string.Format(InvariantNumberFormat.NumberFormat, "[{0} {1} {2} {0} {1} 0]", this.ScaleValue(Ox), this.ScaleValue(Oy), this.ScaleValue(R)));
    }

    /// <summary>
    /// Six values: start circle then end circle, each as x, y, radius.
    /// </summary>
    public void SetCoords(double F_x, double F_y, double F_r, double T_x, double T_y, double T_r)
    {
        this.SetEntry("/Coords", string.Format(InvariantNumberFormat.NumberFormat, "[{0} {1} {2} {3} {4} {5}]", this.ScaleValue(F_x), this.ScaleValue(F_y), this.ScaleValue(F_r), this.ScaleValue(T_x), this.ScaleValue(T_y), this.ScaleValue(T_r)));
    }

    public void SetAntiAlias(bool blnAliasing)
    {
        this.SetEntry("/AntiAlias", blnAliasing ? "true" : "false");
    }

    /// <summary>
    /// Each flag sets whether colour continues past the start or end circle.
    /// </summary>
    public void SetExtend(bool blnStart, bool blnEnd)
    {
        this.SetEntry("/Extend", string.Format("[{0} {1}]", blnStart ? "true" : "false", blnEnd ? "true" : "false"));
    }
}
