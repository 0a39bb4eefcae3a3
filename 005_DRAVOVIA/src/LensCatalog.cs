using System;
using System.Data;
using DRAVOVIA.Logon.Data;

/// <summary>
/// Lens facts taken from the product catalogue the assistant downloads (table Product): whether a
/// lens is made elliptic.
/// </summary>
internal static class LensCatalog
{
    /// <summary>
    /// The diameter choice for a commercial code: true when the catalogue row of that code is
    /// marked Elliptic, false when it is not or the catalogue does not know the code.
    /// </summary>
    internal static object IsElliptic(DataSet catalogue, string commercialCode)
    {
        DataRow row = FindProduct(catalogue, commercialCode);
        if (row != null && row.Table.Columns.Contains("Elliptic") && row["Elliptic"] != DBNull.Value)
        {
            return Convert.ToBoolean(row["Elliptic"]);
        }
        return false;
    }

    /// <summary>Sets the diameter choice of each lens of the order that has a diameter.</summary>
    internal static b2bOptic ApplyDiameterChoices(DataSet catalogue, b2bOptic order)
    {
        if (order == null || order.items == null)
        {
            return order;
        }
        foreach (Item item in order.items)
        {
            Pair pair = item.Item1 as Pair;
            if (pair == null || pair.lens == null)
            {
                continue;
            }
            foreach (PairLens lens in pair.lens)
            {
                if (lens != null && lens.geometry != null && lens.geometry.diameter != null && lens.geometry.diameter.Item == null)
                {
                    lens.geometry.diameter.Item = IsElliptic(catalogue, lens.commercialCode);
                }
            }
        }
        return order;
    }

    private static DataRow FindProduct(DataSet catalogue, string commercialCode)
    {
        if (catalogue == null || !catalogue.Tables.Contains("Product") || string.IsNullOrEmpty(commercialCode))
        {
            return null;
        }
        foreach (DataRow row in catalogue.Tables["Product"].Rows)
        {
            foreach (DataColumn column in row.Table.Columns)
            {
                if (commercialCode.Equals(Convert.ToString(row[column])))
                {
                    return row;
                }
            }
        }
        return null;
    }
}
