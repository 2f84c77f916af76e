using System;
using System.Runtime.Serialization;

namespace NoxLoader
{
    class Binder : SerializationBinder
    {
        public override Type BindToType(string assemblyName, string typeName)
        {
            if (assemblyName == "BRILATO, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null" && typeName == "BRILATO.BrilatoSetTemperatureCommand")
            {
                assemblyName = "EcoChemie.Shared100, Version=10.0.6899.27275, Culture=neutral, PublicKeyToken=null";
                typeName = "EcoChemie.Shared.Commands.BrilatoSetTemperatureCommand";
            }
            else if (assemblyName == "BRILATO, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null" && typeName == "BRILATO.BrilatoGetTemperatureCommand")
            {
                assemblyName = "EcoChemie.Shared100, Version=10.0.6899.27275, Culture=neutral, PublicKeyToken=null";
                typeName = "EcoChemie.Shared.Commands.BrilatoGetTemperatureCommand";
            }

            return Type.GetType(string.Format("{0}, {1}", typeName, assemblyName));
        }
    }
}
