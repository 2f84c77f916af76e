/*
 * Holds the working state for one rendering pass: a stack of RenderContents and the ModelGeometry.
 * Elements exposes the same stack instance, so callers push and pop on this state directly. The
 * stack starts empty.
 */
using System;
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels.ModelRendering
{
    /// <summary>
    /// Property bag for iteration state during circuit rendering
    /// </summary>
    /// <typeparam name="T">Type</typeparam>
    class RenderIterationState<T>
    {
        private readonly Stack<RenderContents<T>> contents;
        private readonly ModelGeometry geometry;

        public RenderIterationState(ModelGeometry geometry)
        {
            contents = new Stack<RenderContents<T>>();
            this.geometry = geometry;
        }

        public Stack<RenderContents<T>> Elements => contents;

        public ModelGeometry Geometry => geometry;
    }
}
