/*
 * Exposes a fixed pair of text strings through a read-only property.
 */
namespace DevExpress.UserSkins
{
    public class SkinVerdeNET
    {
        public SkinVerdeNET()
        {
        }

        public string[] SkinInfo1 {
            get {
                // Each read builds a new array, so changing a returned array never affects later
                // reads.
                string[] text = new string[2];

                text[0] = "TelviZa TpvNet Verde";
                text[1] = "telviza tpvnet verde.";

                return text;
            }
        }
    }
}
