using System;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Reflection;
using AlleVia.Common.Extensions;

namespace AlleVia.Common.Composition
{
    /// <summary>
    /// Provides some helpers for MEF composition mechanism.
    /// </summary>
    public sealed class CompositionManager
    {
        /// <summary>
        /// Instanciate a new <see cref="CompositionManager"/>.
        /// </summary>
        public CompositionManager()
        {
            this.batch = new CompositionBatch();
            this.catalog = new AggregateCatalog();
            // The container reads the aggregate catalog, so sources added or cleared later are
            // seen by the next Compose.
            this.container = new CompositionContainer(this.catalog);
        }

        private AggregateCatalog catalog;
        private CompositionContainer container;
        private CompositionBatch batch;

        /// <summary>
        /// Add the given parts to the <see cref="CompositionManager"/> <see cref="CompositionBatch"/>.
        /// </summary>
        /// <param name="parts">The parts to be added to the manager composition batch.</param>
        /// <exception cref="ArgumentNullException"><paramref name="parts"/> is null or contains 
        /// elements which are null.</exception>
        public void AddParts(params object[] parts)
        {
            // Parts accumulate in the batch until Compose or ClearParts.
            parts.ThrowIfNullOrNullElements("parts");
            foreach (object part in parts)
            {
                this.batch.AddPart(part);
            }
        }

        /// <summary>
        /// Clear the previously added parts.
        /// </summary>
        public void ClearParts()
        {
            // Only discards parts not yet composed; parts already composed stay in the container.
            this.batch = new CompositionBatch();
        }

        /// <summary>
        /// Clear the previously added composition sources.
        /// </summary>
        public void ClearCompositionSources()
        {
            // Changes what the container exports from now on, because the container wraps this
            // catalog.
            this.catalog.Catalogs.Clear();
        }

        /// <summary>
        /// Add the folders' parts to the composition container's <see cref="AggregateCatalog"/>.
        /// </summary>
        public void AddCompositionSource(params string[] directories)
        {
            directories.ThrowIfNullOrNullElements("directories");
            foreach (string directory in directories)
            {
                // Each directory becomes its own catalog; adding the same directory twice exposes
                // its exports twice.
                DirectoryCatalog catalog = new DirectoryCatalog(directory);
                this.catalog.Catalogs.Add(catalog);
            }
        }

        /// <summary>
        /// Add the assemblies parts to the composition container's <see cref="AggregateCatalog"/>.
        /// </summary>
        public void AddCompositionSource(params Assembly[] assemblies)
        {
            assemblies.ThrowIfNullOrNullElements("assemblies");
            foreach (Assembly assembly in assemblies)
            {
                AssemblyCatalog catalog = new AssemblyCatalog(assembly);
                this.catalog.Catalogs.Add(catalog);
            }
        }

        /// <summary>
        /// Compose the parts of the <see cref="CompositionManager"/>.
        /// </summary>
        public void Compose()
        {
            this.container.Compose(this.batch);
            this.batch = new CompositionBatch();
        }

        /// <summary>
        /// Composes the current parts referencing the given assembly.
        /// </summary>
        public static void Compose(Assembly assembly, params object[] parts)
        {
            parts.ThrowIfNullOrNullElements("part");
            assembly.ThrowIfNull("assembly");
            // The static overloads build a throw-away container, so only exports from the given
            // assembly satisfy the imports and nothing is kept between calls.
            CompositionContainer container = new CompositionContainer(new AssemblyCatalog(assembly));
            container.ComposeParts(parts);
        }

        /// <summary>
        /// Composes the current parts located in the folder given by the directory parameter.
        /// </summary>
        public static void Compose(string directory, params object[] parts)
        {
            directory.ThrowIfNullOrEmpty("directory");
            parts.ThrowIfNullOrNullElements("parts");
            // Same, with exports from the assemblies in the given directory only.
            CompositionContainer container = new CompositionContainer(new DirectoryCatalog(directory));
            container.ComposeParts(parts);
        }
    }
};
