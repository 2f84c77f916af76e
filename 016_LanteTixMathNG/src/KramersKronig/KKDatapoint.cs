/*
 * One frequency with its input impedance and the value rebuilt by a Kramers-Kronig fit, plus
 * residual views derived on demand from those two values.
 */
using quasaNia.telnoVan.ComplexNumbers;
using System.Diagnostics;

namespace LanteTix.MathNG.KramersKronig {

    [DebuggerDisplay("f={Frequency},Input={ZInput},Transf={ZTransformed}")]
    public class KKDatapoint {

        public KKDatapoint(double frequency, Complex zInput, Complex zTransformed) {
            Frequency = frequency;
            ZInput = zInput;
            ZTransformed = zTransformed;
        }

        public double Frequency { get; }

        public Complex ZInput { get; }

        public Complex ZTransformed { get; }

        public Complex Residual {
            get {
                // Example: input 3+4i and transformed 2+2i give a residual of 1+2i.
                var rx = ZInput.Real - ZTransformed.Real;
                var ix = ZInput.Imaginary - ZTransformed.Imaginary;
                return new Complex(rx, ix);
            }
        }

        public Complex SquaredResidual {
            get {
                var d = Residual;
                // Squares each component separately rather than squaring the complex number: 1+2i
                // becomes 1+4i, so Real plus Imaginary is the point's squared error.
                return new Complex(d.Real * d.Real, d.Imaginary * d.Imaginary);
            }
        }

        public Complex RelativeMagnitudeResidual {
            get {
                var mag = ZInput.Magnitude;
                var d = Residual;
                // Both parts are scaled by |ZInput|; with input 3+4i, the residual 1+2i becomes
                // 0.2+0.4i.
                return new Complex(d.Real / mag, d.Imaginary / mag);
            }
        }

        public Complex RelativeResidual {
            get {
                var d = Residual;
                // Each part is divided by the matching input part, giving 1/3 and 0.5 in the
                // example above. A zero input component yields infinity or NaN.
                var rx = d.Real / ZInput.Real;
                var ix = d.Imaginary / ZInput.Imaginary;
                return new Complex(rx, ix);
            }
        }

        public KKDatapoint Inverse() {
            // Both values are inverted and the frequency is kept, so residuals of the result are
            // in the reciprocal domain.
            var zInput = (Complex)1d / ZInput;
            var zTransformed = (Complex)1d / ZTransformed;
            return new KKDatapoint(Frequency, zInput, zTransformed);
        }

    }
}
