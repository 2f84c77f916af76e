/*
 * Contract for parsing model text into a Model using a factory, writing a Model back to text, and
 * mapping between text positions and elements.
 */
namespace LanteTix.MathNG.EISModels
{
    public interface IModelParser<T>
    {
        Model<T> Parse(string input, IElementFactory<T> elementFactory);

        string Output(Model<T> model);

        CircuitElement<T> ElementFromStringIndex(Model<T> model, string expression, int sIndex);

        (int textIndex, int textLength) StringIndexFromElement(Model<T> model, string expression, CircuitElement<T> element);
    }
}
