using System.Collections.ObjectModel;

namespace LanteTix.MathNG.EISModels.TightLimits
{
    /// <summary>
    /// Specifies an impedance spectrum.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public class ModelImpedanceSpectrum<T>
    {

        /// <summary>
        /// Initializes a new instance of the <see cref="ModelImpedanceSpectrum{T}"/> class.
        /// </summary>
        /// <param name="impedanceData">The impedance data.</param>
        /// <param name="metadata">The metadata.</param>
        /// <param name="parameters">The model parameters.</param>
        public ModelImpedanceSpectrum( ImpedanceDatapointCollection impedanceData,
                                       SpectrumMetadataCollection metadata,
                                       ElementParameterCollection<T> parameters )
        {
            // The three collections are stored as passed, with no null check.
            ImpedanceData = impedanceData;
            Metadata = metadata;
            Parameters = parameters;

            // The string properties start out empty rather than null.
            SourceFilename = string.Empty;
            Datasource = string.Empty;
            Model = string.Empty;
            LastTransferFunction = string.Empty;
            LastWeightingMode = string.Empty;
        }

        /// <summary>
        /// Gets the impedance data.
        /// </summary>
        /// <value>The impedance data.</value>
        public ImpedanceDatapointCollection ImpedanceData { get; }

        /// <summary>
        /// Gets the metadata.
        /// </summary>
        /// <value>The metadata.</value>
        public SpectrumMetadataCollection Metadata { get; }

        /// <summary>
        /// Gets or sets the name of the source file.
        /// </summary>
        /// <value>The name of the source file.</value>
        public string SourceFilename { get; set; }

        /// <summary>
        /// Gets or sets the datasource.
        /// </summary>
        /// <value>The datasource.</value>
        public string Datasource { get; set; }

        /// <summary>
        /// Gets or sets the model as string representation.
        /// </summary>
        /// <value>The model string.</value>
        public string Model { get; set; }

        /// <summary>
        /// Gets the collection of model parameters.
        /// </summary>
        /// <value>The parameter.</value>
        public ElementParameterCollection<T> Parameters { get; }


        /// <summary>
        /// Gets or sets a value indicating whether the fitting of model against the data is up to date or not.
        /// </summary>
        /// <value><c>true</c> if fit is up to date; otherwise, <c>false</c>.</value>
        public bool FitUpToDate { get; set; }

        /// <summary>
        /// Gets or sets the last weighting mode.
        /// </summary>
        /// <value>The last weighting mode.</value>
        public string LastWeightingMode { get; set; }

        /// <summary>
        /// Gets or sets the last transfer function used.
        /// </summary>
        /// <value>The last transfer function used.</value>
        public string LastTransferFunction { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is eps only spectrum.
        /// </summary>
        /// <value><c>true</c> if this instance is eps only spectrum; otherwise, <c>false</c>.</value>
        public bool IsEpsOnlySpectrum { get; set; }
    }

    /// <summary>
    /// Specifies the metadata contained in impedance spectrum files from e.g. NOVA.
    /// </summary>
    public class SpectrumMetadata
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SpectrumMetadata"/> class.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <param name="value">The value.</param>
        public SpectrumMetadata(string name, double value)
        {
            // Name is stored as passed, with no null check.
            Name = name;
            Value = value;
        }

        /// <summary>
        /// Gets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; }

        /// <summary>
        /// Gets the value.
        /// </summary>
        /// <value>The value.</value>
        public double Value { get; }
    }

    /// <seealso cref="System.Collections.ObjectModel.Collection{SpectrumMetadata}" />
    public class SpectrumMetadataCollection : Collection<SpectrumMetadata> { }

}
