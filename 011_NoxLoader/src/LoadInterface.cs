using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml.Serialization;
using System.Diagnostics;

using EcoChemie.Autolab;
using EcoChemie.Shared;
using EcoChemie.Utils.Sequencer;

using Microsoft.Win32;

namespace NoxLoader
{
    public class LoadInterface : MarshalByRefObject
    {
        public object ReadSpectra(Stream input)
        {
            NoxLoader loader = new NoxLoader();

            try
            {
                List<Spectrum> spectra;
                try
                {
                    spectra = loader.GetSpectra(input);
                }
                catch (Exception ex)
                {
                    Trace.WriteLine("Exception during GetSpectra: " + ex.Message);
                    return null;
                }

                List<double[][]> returnValue = new List<double[][]>();

                foreach (Spectrum spectrum in spectra)
                {
                    double[][] spec = new double[3][];
                    spec[0] = spectrum.Data.Select(d => d.Freq).ToArray();
                    spec[1] = spectrum.Data.Select(d => d.Real).ToArray();
                    spec[2] = spectrum.Data.Select(d => d.Imag).ToArray();
                    returnValue.Add(spec);
                }

                return returnValue;
            }
            finally
            {
                // remove environment
                loader.UnBind();
            }
        }
    }

    class Spectrum
    {
        public Spectrum()
        {
            Data = new List<EISPoint>();
        }
        public List<EISPoint> Data { get; }
    }
}
