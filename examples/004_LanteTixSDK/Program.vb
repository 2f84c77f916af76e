Imports System.Xml
Imports System.Xml.Serialization
Imports LanteTix_SDK.Common

''' <summary>
''' Reads a text file with the example plug-in and writes each spectrum's XML to the console.
''' Usage: TextFileFormat.exe [file]   (default: sample.txt beside the program)
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        Dim file = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.txt"))
        Dim plugin As New TextFileFormat
        AddHandler plugin.NewLogMessage, Sub(s, e) Console.Error.WriteLine(e.Message)

        If Not plugin.IdentifyFile(file, True) Then
            Console.Error.WriteLine("Not an example text file: " & file)
            Return 1
        End If

        Dim serializer As New XmlSerializer(GetType(ImpedanceSpectrum))
        Using writer = XmlWriter.Create(Console.Out, New XmlWriterSettings With {.Indent = True})
            For Each spectrum In plugin.GetData(file, True).Spectra
                spectrum.SourceFilename = file
                serializer.Serialize(writer, spectrum)
            Next
        End Using
        Console.WriteLine()
        Return 0
    End Function

End Module
