namespace LanteTix.MathNG.EISModels.Parsers.LanteTix
{
    /// <summary>
    /// Kind of the group whose output is being built when a model is written back to a string.
    /// </summary>
    internal enum SeriesParallel : byte
    {
        Series,
        Parallel
    }
}
