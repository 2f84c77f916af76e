using System;

namespace NoxLoader
{
    class EISPoint
    {
        public double Freq { get; set; }
        public double Real { get; set; }
        public double Imag { get; set; }

        public override string ToString()
        {
            return String.Format("{0} ==> {1} ==> {2}", Freq, Real, Imag);
        }
    }
}
