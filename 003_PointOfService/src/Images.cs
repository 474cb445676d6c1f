using System.Drawing;

/// <summary>
/// Images of the versions window: blank placeholders of the same names.
/// </summary>
internal class Images
{
    internal static Bitmap delete2
    {
        get { return new Bitmap(16, 16); }
    }

    internal static Bitmap versiones
    {
        get { return new Bitmap(400, 300); }
    }
}
