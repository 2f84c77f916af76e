/*
 * Maps abbreviations to circuit element kinds and builds instances on request. Built-in kinds are
 * stored as types and created by reflection from the argument string, the parser and this factory.
 * User kinds are stored as implementation objects and wrapped in a UserElement. Both maps share
 * one lock and one abbreviation namespace, so a key can live in only one of them, and GetElement
 * always tries the built-in map first.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

namespace LanteTix.MathNG.EISModels
{
    public class DefaultCircuitElementFactory<T> : IElementFactory<T>
    {
        /// <summary>
        /// Guards both dictionaries; every public member takes it before reading or changing either
        /// map.
        /// </summary>
        private readonly object sync;
        private readonly Dictionary<string, Type> availableElements;
        private readonly Dictionary<string, IUserElementImplementation<T>> availableUserElements;

        public DefaultCircuitElementFactory()
        {
            sync = new object();
            availableUserElements = new Dictionary<string, IUserElementImplementation<T>>();
            availableElements = new Dictionary<string, Type>();
        }

        public IReadOnlyCollection<string> GetAllElements()
        {
            lock (sync)
            {
                // Returns a fresh list, with built-in abbreviations before user ones, so callers
                // can keep it after the lock is released.
                List<string> ret = new List<string>();
                ret.AddRange(availableElements.Keys);
                ret.AddRange(availableUserElements.Keys);
                return ret;
            }
        }

        public CircuitElement<T> GetElement(string abbreviation, string arguments, IModelParser<T> parser)
        {
            Type type;

            lock (sync)
            {
                if (!this.availableElements.TryGetValue(abbreviation, out type))
                {
                    // Falls back to user elements while the lock is still held, and yields null
                    // when the abbreviation is in neither map.
                    return this.GetUserElement(abbreviation, parser);
                }
            }

            try
            {
                // Runs outside the lock. The type needs a constructor that accepts the argument
                // string, the parser and this factory, or Activator throws.
                return (CircuitElement<T>)Activator.CreateInstance(type, arguments, parser, this);
            }
            catch (TargetInvocationException e)
            {
                // Reflection wraps exceptions thrown by the element constructor; rethrowing the
                // inner one lets callers see the element's own error type.
                if (e.InnerException != null)
                {
                    throw e.InnerException;
                }

                throw;
            }
        }

        public void AddElement(string abbreviation, Type elementType)
        {
            if (!typeof(CircuitElement<T>).IsAssignableFrom(elementType))
            {
                throw new ArgumentException("Type must be a circuit element", "elementType");
            }

            lock (sync)
            {
                if (this.availableElements.ContainsKey(abbreviation)
                    || this.availableUserElements.ContainsKey(abbreviation))
                {
                    throw new ArgumentException("Abbreviation already exists", "abbreviation");
                }

                this.availableElements.Add(abbreviation, elementType);
            }
        }

        public void ClearUserElements()
        {
            lock (sync)
            {
                this.availableUserElements.Clear();
            }
        }

        public void AddUserElement(string abbreviation, IUserElementImplementation<T> implementation)
        {
            lock (sync)
            {
                if (this.availableElements.ContainsKey(abbreviation)
                    || this.availableUserElements.ContainsKey(abbreviation))
                {
                    throw new ArgumentException("Abbreviation already exists", "abbreviation");
                }

                this.availableUserElements.Add(abbreviation, implementation);
            }
        }

        /// <summary>
        /// Must be called with sync held. User elements ignore the argument string and always
        /// receive an empty one.
        /// </summary>
        private UserElement<T> GetUserElement(string abbreviation, IModelParser<T> parser)
        {
            IUserElementImplementation<T> impl;

            if (this.availableUserElements.TryGetValue(abbreviation, out impl))
            {
                return new UserElement<T>(
                    string.Empty, parser, this, impl);
            }

            return null;
        }
    }
}
