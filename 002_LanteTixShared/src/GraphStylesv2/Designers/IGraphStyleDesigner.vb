' Declares two calls: one applies a GraphAreaStyle with a Single scaling, one accepts a
' GraphStyleControlFactory.
Namespace GraphStylesv2.Designers
    Public Interface IGraphStyleDesigner
        Sub SetOverallStyle(ByVal style As GraphAreaStyle, ByVal scaling As Single)
        Sub AcceptFactory(ByVal factory As GraphStyleControlFactory)
    End Interface
End Namespace
