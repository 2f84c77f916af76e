/*
 * Parses model strings through the given parser and element factory. Each result is cached under
 * its exact string, so repeated strings return the same Model instance.
 */
using System.Collections.Generic;

namespace LanteTix.MathNG.EISModels
{
    public class ModelProvider<T>
    {
        private readonly IElementFactory<T> elementFactory;
        private readonly IModelParser<T> parser;
        private readonly object modelCacheLock;
        private readonly Dictionary<string, Model<T>> modelCache;

        public ModelProvider(IModelParser<T> parser, IElementFactory<T> elementFactory)
        {
            this.parser = parser;
            this.elementFactory = elementFactory;
            this.modelCacheLock = new object();
            this.modelCache = new Dictionary<string, Model<T>>();
        }

        public Model<T> Parse(string modelString)
        {
            // Parsing runs under the lock, so each distinct string is parsed once even under
            // concurrent calls. If parsing throws, nothing is cached, and entries are never
            // removed.
            lock (modelCacheLock)
            {
                if (this.modelCache.TryGetValue(modelString, out var cached))
                {
                    return cached;
                }

                var model = this.parser.Parse(modelString, this.elementFactory);
                this.modelCache.Add(modelString, model);
                return model;
            }
        }

        public string Print(Model<T> model)
        {
            return this.parser.Output(model);
        }
    }
}
