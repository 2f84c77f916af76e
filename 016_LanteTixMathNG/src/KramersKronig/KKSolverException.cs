/*
 * Signals Kramers-Kronig solver failures such as a non-positive tau limit, a failed linear solve
 * or too many fit parameters.
 */
using System;
using System.Xml.Serialization;

namespace LanteTix.MathNG.KramersKronig {
    public class KKSolverException : Exception {

        public KKSolverException(string message) : base(message) {

        }

        public KKSolverException(string message, Exception innerException) : base(message, innerException) {
        }
    }
}
