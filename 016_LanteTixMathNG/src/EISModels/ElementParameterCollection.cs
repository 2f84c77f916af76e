/*
 * Read-only wrapper over a parameter list; the list is wrapped, not copied, so changes to it show
 * through.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace LanteTix.MathNG.EISModels
{
    public class ElementParameterCollection<T> : ReadOnlyCollection<ElementParameter<T>>
    {
        public ElementParameterCollection(IList<ElementParameter<T>> list)
            : base(list)
        {
        }
    }
}
