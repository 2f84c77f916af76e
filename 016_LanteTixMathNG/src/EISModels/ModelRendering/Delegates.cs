/*
 * Callback signatures for painting a model element or a group of lines; each callback receives
 * caller-supplied state.
 */
namespace LanteTix.MathNG.EISModels.ModelRendering
{
    public delegate void PaintElementCallback<TState, TElement>(TState state, ElementToPaint<TElement> element);

    public delegate void PaintLinesCallback<T>(T state, LinesToPaint lineGroup);
}
