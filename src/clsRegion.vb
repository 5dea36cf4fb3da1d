''' <summary>
''' Holds one detected region's measurements. The fields are public and carry no logic, so the code
''' that fills them must keep them consistent with each other.
''' </summary>
Public Class clsRegion
    'Reihenfolge ist wichtig für Zuweisungsfunktion NLoop (Inhalt noch nicht)
    Public Index As Integer = 0
    Public Area As Integer = 0
    Public Perimeter As Single = 0
    Public AreaOC As Single = 0
    Public AreaOCconvex As Single = 0
    Public PerimeterOC As Single = 0
    Public PerimeterOCconvex As Single = 0
    Public PCenterXOC As Single = 0
    Public PCenterYOC As Single = 0
    Public FiberLengthOC As Single = 0
    Public FiberWidthOC As Single = 0
    Public FDCPerimeter As Single = 0
    Public FDCArea As Single = 0
    Public FDCFiberLength As Single = 0
    Public FDCFiberWidth As Single = 0
    Public FDCLongestChord As Single = 0
    Public LongestChordAngle As Single = 0
    ''' <summary>
    ''' These PointF fields, like the Point fields below, start at (0,0) until they are set.
    ''' </summary>
    Public LongestChordP1 As PointF
    Public LongestChordP2 As PointF
    Public Circularity As Double = 0
    Public PCenter As Point
    Public PCenterFOC As PointF
    ''' <summary>
    ''' Every list is created per instance, so a new region starts with empty lists, never Nothing,
    ''' and can be appended to directly.
    ''' </summary>
    Public ListContour As New List(Of Point)       ' alle Konturpunkte der Region
    Public ListOuterContour As New List(Of PointF)  'alle Punkte der äußeren Kontur
    Public ListOuterContourConv As New List(Of PointF)  'alle Punkte der äußeren konvexen Kontur
    Public ListFDContour As New List(Of PointF)     ' alle Punkte der FD-Kontur
    Public ListFDContourRot As New List(Of PointF)  ' alle Punkte der rotierten FD-Kontur
    Public ListPixelCoord As New List(Of Point) 'Pixelkoordinaten (innerhalb der Binärbilder)
    Public ListPixelCoordOut1 As New List(Of Point) '100 ? da keine Start-koord abgespeichert wird (wie bei ContouList)
    Public ListPixelCoordOut2 As New List(Of Point) '100 ? da keine Start-koord abgespeichert wird (wie bei ContouList)
    Public ListPixelCoordOut3 As New List(Of Point) '100 ? da keine Start-koord abgespeichert wird (wie bei ContouList)
    Public ListPixelDens As New List(Of Single) 'Pixelintensitäten innerhalb der Binärbilder
    Public PStart As Point
    Public DensBrightesGV As Single = 0
    Public DensDarkestGV As Single = 0
    Public DensBrightes10percentGV As Single = 0
    Public DensDarkest10percentGV As Single = 0
    Public DensMeanGV As Single = 0
    Public DensMeanGVIntImgs As New List(Of Single)
    Public DensMeanGVmax10IntImgs As New List(Of Single)
    Public DensPercSaturated As Double = 0
    Public DensLocBG As Single = 0
    Public AggregationFactor As Single = 0
    Public Label As Integer = 0
    'Reihenfolge ist wichtig für Zuweisungsfunktion NLoop (Inhalt noch nicht)
    Public PBBTop As Integer
    Public PBBBottom As Integer
    Public PBBLeft As Integer
    Public PBBRight As Integer
End Class
