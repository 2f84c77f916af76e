Imports System.ComponentModel

''' <summary>
''' The watcher's own options, shown in the options grid as "Filesystem Watcher Settings" and kept
''' as XML in My.Settings.Settings: which folder and files to watch, how long a file must stay
''' unchanged before it is sent, and how its content goes into the job.
''' </summary>
Public Class FileWatcherSettings

	''' <summary>The column separator of text files read as impedance data.</summary>
	Enum enumSeparator
		TAB
		Comma
		''' <summary>Any run of spaces or tabs.</summary>
		Whitespace
	End Enum

	Enum enumFilehandlingType
		''' <summary>The whole file is sent as Base64 and read by the server with its known file formats.</summary>
		KnownFormat
		''' <summary>The file is sent as text for the format named in UnknownFormatName or, with no name, read here as columns of impedance data.</summary>
		UnknownFormat
	End Enum

	<Category("Watcher"), Description("The folder to watch.")>
	Property Path As String = ""
	<Category("Watcher"), Description("The files to watch, e.g. *.txt. Empty watches all files.")>
	Property Filter As String = "*.*"
	<Category("Watcher"), Description("Also watch the files in all subfolders.")>
	Property WatchSubfolders As Boolean = False
	<Category("Watcher"), Description("How long (in milliseconds) a file must stay unchanged before it is uploaded.")>
	Property UnchangedUploadDelay As Integer = 5000

	<Category("File handling"), Description("KnownFormat sends the whole file for the server to read; UnknownFormat sends it as text (UnknownFormatName set) or reads its columns here.")>
	Property Filehandling As enumFilehandlingType = enumFilehandlingType.KnownFormat
	<Category("File handling"), Description("The name of the text data format the server reads the file with. Empty: the columns below are read here.")>
	Property UnknownFormatName As String = ""

	<Category("Columns"), Description("The separator between the columns.")>
	Property Separator As enumSeparator = enumSeparator.Whitespace
	<Category("Columns"), Description("The column (1-based) of the frequency.")>
	Property FrequencyColumn As Integer = 1
	<Category("Columns"), Description("The column (1-based) of the real part of the impedance.")>
	Property ZRealColumn As Integer = 2
	<Category("Columns"), Description("The column (1-based) of the imaginary part of the impedance.")>
	Property ZImagColumn As Integer = 3
	<Category("Columns"), Description("Flip the sign of the imaginary part.")>
	Property InvertZImag As Boolean = False

End Class
