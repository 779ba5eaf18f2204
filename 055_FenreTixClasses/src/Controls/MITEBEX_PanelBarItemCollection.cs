/*
 * Holds panel bar items in order, with typed access on top of the untyped CollectionBase list.
 */
namespace FenreTix.Classes.Controls
{
    using System.Collections;
    using System.Collections.Generic;

    public class MITEBEX_PanelBarItemCollection : CollectionBase
    {
        public MITEBEX_PanelBarItem this[int index]
        {
            get
            {
                return ((MITEBEX_PanelBarItem)this.List[index]);
            }
        }

        /// <summary>
        /// Returns the zero-based position where the item was appended.
        /// </summary>
        public int Add(MITEBEX_PanelBarItem panelBarItem)
        {
            return List.Add(panelBarItem);
        }

        /// <summary>
        /// Returns -1 when the item is absent.
        /// </summary>
        public int IndexOf(MITEBEX_PanelBarItem panelBarItem)
        {
            return List.IndexOf(panelBarItem);
        }

        public void Remove(MITEBEX_PanelBarItem panelBarItem)
        {
            List.Remove(panelBarItem);
        }
    }
}
