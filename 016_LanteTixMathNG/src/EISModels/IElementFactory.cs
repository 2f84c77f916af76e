/*
 * Contract for creating circuit elements by abbreviation, listing the known abbreviations, and
 * registering new ones either as element types or as user implementations.
 */
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels
{
    public interface IElementFactory<T>
    {
        CircuitElement<T> GetElement(string abbreviation, string arguments, IModelParser<T> parser);

        IReadOnlyCollection<string> GetAllElements();

        void AddElement(string abbreviation, System.Type elementType);

        void AddUserElement(string abbreviation, IUserElementImplementation<T> implementation);
    }
}
