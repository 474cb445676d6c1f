using System.ComponentModel;

namespace Solrimex.Communications
{
    public abstract partial class Connection
    {
        /// <summary>
        /// Creates the connection and adds it to the given container.
        /// </summary>
        public Connection(IContainer container)
        {
            container.Add(this);
            InitializeCommon();
        }
    }
}
