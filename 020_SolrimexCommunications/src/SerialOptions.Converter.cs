using System.ComponentModel;
using System.IO.Ports;

namespace Solrimex.Communications
{
    public partial struct SerialOptions
    {
        /// <summary>
        /// The single letter of a parity, the inverse of GetParityFromString.
        /// </summary>
        private static string GetStringFromParity(Parity parity)
        {
            switch (parity)
            {
                case Parity.Mark:
                    return "m";
                case Parity.Odd:
                    return "o";
                case Parity.Even:
                    return "e";
                case Parity.Space:
                    return "s";
                default:
                    return "n";
            }
        }
    }

    /// <summary>
    /// Shows SerialOptions as expandable properties in a property grid.
    /// </summary>
    public class SerialOptionsConverter : ExpandableObjectConverter
    {
    }
}
