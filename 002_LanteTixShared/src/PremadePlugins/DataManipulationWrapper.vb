' Lets a plugin built on the older data-manipulation interface run where the newer one is
' expected. The constructor stores the wrapped plugin and encodes its button image once.
' Description, Name, the selection method and the button title are read from the wrapped plugin on
' each access. ManipulateSpectraAsync runs the legacy sequence synchronously: clear NewSpectra,
' call PerformSetup on converted copies, call ManipulateSpectrum on fresh copies one by one, write
' the copies back into the caller's spectra, then append whatever the plugin put into NewSpectra.
Imports LanteTix_SDK
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Common
Imports System.Threading

Namespace PremadePlugins
    ''' <summary>
    ''' Adapts a plugin written against the older LanteTixPlugin_DataManipulation interface to
    ''' LanteTixPlugin_DataManipulation2. Each member forwards to the wrapped plugin.
    ''' </summary>
    <LanteTix_Shared.Tools.ExcludeFromToolProvider()>
    Public Class DataManipulationWrapper
        Inherits LanteTixPlugin_DataManipulation2

        ''' <summary>
        ''' The image is encoded here rather than in ButtonInformation, so PNG conversion happens
        ''' once per wrapper; a Nothing image falls back to the SDK default image bytes.
        ''' </summary>
        Public Sub New(ByVal plugin As LanteTixPlugin_DataManipulation)
            Me.plugin = plugin

            Using M As New System.IO.MemoryStream()
                Dim Img As Bitmap = Me.plugin.ButtonImage

                If Img Is Nothing Then
                    Me.imageData = LanteTix_SDK.Plugins.ButtonInformation.DefaultImage
                Else
                    Img.Save(M, System.Drawing.Imaging.ImageFormat.Png)
                    Me.imageData = M.ToArray
                End If
            End Using
        End Sub

        Private ReadOnly plugin As LanteTixPlugin_DataManipulation
        Private ReadOnly imageData As IEnumerable(Of Byte)

        Public Overrides ReadOnly Property Description As String
            Get
                Return Me.plugin.Description
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return Me.plugin.Name
            End Get
        End Property

        ''' <summary>
        ''' Maps the legacy boolean onto the enum: True gives CurrentlySelected, False gives
        ''' LanteTixDefault.
        ''' </summary>
        Public Overrides ReadOnly Property SpectraSelectionMethod As LanteTix_SDK.Plugins.SpectraSelectionMethod
            Get
                If Me.plugin.AlwaysUseSelectedSpectra Then
                    Return LanteTix_SDK.Plugins.SpectraSelectionMethod.CurrentlySelected
                Else
                    Return LanteTix_SDK.Plugins.SpectraSelectionMethod.LanteTixDefault
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonInformation As ButtonInformation
            Get
                ' A new ButtonInformation is built on each read; it is always active and its panel
                ' and tab titles are empty, so only the title and image come from the wrapped
                ' plugin.
                Return New ButtonInformation With {
                    .Active = True,
                    .ButtonTitle = Me.plugin.ButtonTitle,
                    .Image = If(imageData, ButtonInformation.DefaultImage),
                    .PanelTitle = String.Empty,
                    .TabTitle = String.Empty
                }
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return MyBase.SortIndex
            End Get
        End Property

        Public Overrides Function ManipulateSpectraAsync(
            spectra As IList(Of ImpedanceSpectrum),
            mode As ExecutionMode,
            parent As System.Windows.Forms.IWin32Window,
            cancellation As CancellationToken
        ) As Task
            ' Legacy plugins run only for calls from the user interface; in any other mode the
            ' spectra are left untouched and a completed task is returned after logging.
            If Not mode = ExecutionMode.FromUserInterface Then
                MyBase.AddLogMessage("Prevented legacy plugin execution if ExecutionMode != FromUserInterface")
                Return Task.CompletedTask
            End If

            Dim fitted As New List(Of ImpedanceSpectrum_Fitted)
            For i = 0 To spectra.Count - 1
                fitted.Add(ImpedanceSpectrum_Fitted.FromImpedanceSpectrum(spectra(i)))
            Next

            ' Clearing first keeps spectra left in NewSpectra by an earlier run from being
            ' appended again at the end.
            Me.plugin.NewSpectra.Clear()

            Dim AbortWork As Boolean = False
            Me.plugin.PerformSetup(fitted, AbortWork)

            ' When setup sets AbortWork, nothing is manipulated, written back or appended.
            If AbortWork Then
                MyBase.AddLogMessage("Plugin aborted work in setup")
                Return Task.CompletedTask
            End If

            ' The setup copies are discarded and rebuilt from the untouched input, so whatever
            ' PerformSetup did to the list or its items does not reach ManipulateSpectrum.
            fitted.Clear()

            For i = 0 To spectra.Count - 1
                fitted.Add(ImpedanceSpectrum_Fitted.FromImpedanceSpectrum(spectra(i)))
            Next

            Dim index As Integer = 0
            For Each item In fitted
                Me.plugin.ManipulateSpectrum(index, item)
                index += 1
                ' Cancellation is checked after each spectrum; returning here happens before the
                ' write-back loop, so a canceled run leaves every input spectrum as it was and
                ' adds no new spectra.
                If cancellation.IsCancellationRequested Then Return Task.FromCanceled(cancellation)
            Next

            For i = 0 To fitted.Count - 1
                ' The fit flag is captured before ApplyTo so it can be restored when the plugin
                ' says it does not change data; otherwise the fit is marked stale.
                Dim oldFitInfo As Boolean = spectra(i).Analysis.IsFitUpToDate
                fitted(i).ApplyTo(spectra(i))
                If Me.plugin.DoesChangeData Then
                    spectra(i).Analysis.IsFitUpToDate = False
                Else
                    spectra(i).Analysis.IsFitUpToDate = oldFitInfo
                End If
            Next

            ' New spectra are converted into plain ImpedanceSpectrum objects and appended after
            ' the inputs, so the caller's list grows by NewSpectra.Count.
            For Each newSpectrum In Me.plugin.NewSpectra
                Dim sp As New ImpedanceSpectrum
                newSpectrum.ApplyTo(sp)
                spectra.Add(sp)
            Next

            Return Task.CompletedTask
        End Function

        Public Overrides Sub AfterStartupInitialization()
            Me.plugin.AfterStartupInitialization()
        End Sub

        Public Overrides Function GetAdditionalInformation() As Dictionary(Of String, String)
            Return Me.plugin.GetAdditionalInformation
        End Function

        Public Overrides Function ShouldDiscardPlugin() As Boolean
            Return Me.plugin.ShouldDiscardPlugin
        End Function
    End Class
End Namespace
