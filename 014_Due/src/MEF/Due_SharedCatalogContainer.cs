using System;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.ComponentModel.Composition.Primitives;

namespace Due.MEF
{
    /// <summary>
    /// Holds the catalog built by <see cref="Due_SharedCatalogUtils.Initialize"/> and the one container composing on it
    /// </summary>
    public static class Due_SharedCatalogContainer
    {
        private static ComposablePartCatalog _catalog;
        private static CompositionContainer _container;

        /// <summary>
        /// Gets or sets the shared catalog. Setting it starts a new container on it
        /// </summary>
        public static ComposablePartCatalog Catalog
        {
            get { return _catalog; }
            set
            {
                _catalog = value;
                _container = null;
            }
        }

        /// <summary>
        /// Gets the container composing on the shared catalog
        /// </summary>
        public static CompositionContainer Container
        {
            get
            {
                if (_container == null)
                {
                    if (_catalog == null)
                    {
                        throw new InvalidOperationException("Cannot compose without a catalog: call Due_SharedCatalogUtils.Initialize first");
                    }
                    _container = new CompositionContainer(_catalog);
                }
                return _container;
            }
        }

        /// <summary>
        /// Satisfies the imports of the given attributed parts and returns the shared container
        /// </summary>
        public static CompositionContainer ComposeParts(params object[] attributedParts)
        {
            CompositionContainer container = Container;
            container.ComposeParts(attributedParts);
            return container;
        }
    }
}
