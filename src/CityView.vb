' Runs a car chase on a scrolling city grid. Init builds a 26 by 26 lattice of street
' intersections with building images, an airport and labelled locations. It renders that static
' map once into a cached bitmap and works out each intersection's street distance to the hidden
' destination. CarTimer_Tick then steps a mode state machine, moving the suspect and two pursuing
' cars each tick: the suspect steers down the distance map while the pursuers follow their turn
' signals. Every tick CanSee and AdjustVisibility update each pursuer's detection meter, which can
' push the suspect into escape mode, and the view is repainted and scrolled to the focused car.
' Init must run first, since it enables the timer and OnPaint draws nothing until it has.
Imports System.Runtime.InteropServices

Public Class CityView

    ''' <summary>
    ''' Win32 block copy that CopyRect uses to pull the rendered map out of the buffered graphics'
    ''' device context into a bitmap.
    ''' </summary>
    <DllImport("gdi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function BitBlt(ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Values run upward from 1 in declaration order, and AdjustVisibility relies on that order:
    ''' only modes after mAccelerateCars (normal, escape, at destination) let a close sighting raise
    ''' detection.
    ''' </summary>
    Public Enum Mode
        mStart = 1
        mAccelerateSuspect
        mAccelerateCars
        mNormal
        mEscape
        mAtDestination
    End Enum

    ''' <summary>
    ''' Current phase of the chase; CarTimer_Tick moves it forward and AdjustVisibility can switch
    ''' mNormal to mEscape.
    ''' </summary>
    Private mMode As Mode = Mode.mStart
    ''' <summary>
    ''' Ticks left in the current phase, decremented at the top of every tick; the starting 21 is
    ''' the length of mStart before the suspect pulls away.
    ''' </summary>
    Private mModeCountdown As Integer = 21

    Private mCtx As BufferedGraphicsContext
    Private mGraphic As BufferedGraphics
    ''' <summary>
    ''' Pixel side of the off-screen buffer and of the cached city bitmap.
    ''' </summary>
    Private mSize As Integer = 1620

    Private mBuildingImage() As Image
    ''' <summary>
    ''' Indexed by intersection (x, y), 0 to 25 each way. A cell holds the image drawn north-west of
    ''' that intersection, mStreetE for the street segment arriving from intersection (x-1, y) and
    ''' mStreetS for the one arriving from (x, y-1); CanCarGo and AdjustDestDistMatrix read the
    ''' flags this way.
    ''' </summary>
    Public mBuildingMatrix(25, 25) As Building
    ''' <summary>
    ''' Slots 0 to 3 are airport, CIA office, start and end; the end slot is hidden from the map and
    ''' is the suspect's goal.
    ''' </summary>
    Private mCityLocation() As CityLocation
    Public mSuspectCar As Car
    ''' <summary>
    ''' Number of street segments from each intersection to the end location, filled by
    ''' AdjustDestDistMatrix; -1 marks an intersection no street path reaches.
    ''' </summary>
    Public mDestDist(25, 25) As Integer
    Public mCar1 As Car
    Public mCar2 As Car
    ''' <summary>
    ''' Chooses which pursuer gets player input and the focus image, and is kept in view.
    ''' </summary>
    Public mFocusOnCar1 As Boolean = True
    ''' <summary>
    ''' Flipped every tick so turn-signal images and the focus image alternate, which makes them
    ''' blink.
    ''' </summary>
    Private mShowFlashers As Boolean = False
    Private mCovertAction As CovertAction = Nothing
    Private mDriving As Driving = Nothing

    ''' <summary>
    ''' Static map rendered once by DrawToBuffer; each frame starts from this instead of redrawing
    ''' buildings and streets.
    ''' </summary>
    Private mCityBitmap As Bitmap
    ''' <summary>
    ''' Last sighting of the suspect: a rotated shadow image drawn at the position UpdateCarShadow
    ''' recorded, shown whenever the suspect has moved away from it.
    ''' </summary>
    Private mCarShadowImage As Image
    Private mCarShadowX As Integer
    Private mCarShadowY As Integer

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

        ' The buffer covers the whole map rather than the visible area, so DrawOnGraphics can draw
        ' in map coordinates shifted by the scroll position.
        mCtx = BufferedGraphicsManager.Current
        mCtx.MaximumBuffer = New Size(mSize + 1, mSize + 1)
        mGraphic = mCtx.Allocate(Me.CreateGraphics, New Rectangle(0, 0, mSize, mSize))
    End Sub

    ''' <summary>
    ''' Builds a fresh city and chase, and the step order matters. Locations must exist before the
    ''' cars are placed at the start. The suspect car must exist before UpdateCarShadow.
    ''' mCovertAction must be set before DrawToBuffer, or no building images are drawn. The street
    ''' layout must be final before the distance matrix is computed.
    ''' </summary>
    Public Sub Init(ByVal ca As CovertAction, ByVal iDriving As Driving, ByVal suspectInfo As CarInfo, ByVal car1Info As CarInfo, ByVal car2Info As CarInfo)
        Dim szAllFiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim dstPoints As Collection
        Dim idx As Integer

        mCovertAction = ca
        mDriving = iDriving

        szAllFiles = My.Computer.FileSystem.GetFiles(CovertAction.exePath & "Graphic\Building", FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")
        ' ReDim to Count gives Count + 1 slots: one per building file plus a last one for the
        ' airport.
        ReDim mBuildingImage(szAllFiles.Count)
        For idx = 0 To szAllFiles.Count - 1
            mBuildingImage(idx) = Image.FromFile(CovertAction.LocalPath(szAllFiles(idx)))
        Next

        mBuildingImage(szAllFiles.Count) = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\Airport.jpg"))

        For i = 0 To 25
            For j = 0 To 25
                ' The third argument equals the airport's index, which is the count of ordinary
                ' building images.
                mBuildingMatrix(i, j) = New Building(i, j, mBuildingImage.Length - 1)
            Next
        Next

        ReDim mCityLocation(3)
        ' Next(24) + 1 gives 1 to 24, so startX + 1 and startY + 1 stay within the 0 to 25 grid.
        Dim startX As Integer = CovertAction.gRand.Next(24) + 1
        Dim startY As Integer = CovertAction.gRand.Next(24) + 1
        ' The airport takes a 2 by 2 block. The first cell gets the airport image and the three
        ' others -1, so DrawToBuffer draws nothing there. The four street segments that meet at
        ' intersection (startX, startY) inside the block are removed.
        mBuildingMatrix(startX, startY).mImageIndex = szAllFiles.Count
        mBuildingMatrix(startX + 1, startY).mImageIndex = -1
        mBuildingMatrix(startX, startY + 1).mImageIndex = -1
        mBuildingMatrix(startX + 1, startY + 1).mImageIndex = -1
        mBuildingMatrix(startX, startY).mStreetE = False
        mBuildingMatrix(startX, startY).mStreetS = False
        mBuildingMatrix(startX + 1, startY).mStreetE = False
        mBuildingMatrix(startX, startY + 1).mStreetS = False
        ' Its marker sits halfway along the vertical segment between intersections (startX - 1,
        ' startY - 1) and (startX - 1, startY), on the block's west side, with the label to the
        ' right; e.g. startX = startY = 3 gives pixel (133, 165).
        mCityLocation(0) = New CityLocation("Airport", CityLocation.TextPosition.tpRight, startX * 64 - 59, startY * 64 - 59 + 32, startX, startY)

        PlaceCityLocation("CIA Office", 1)
        PlaceCityLocation("Start", 2)
        PlaceCityLocation("End", 3)
        ' DrawToBuffer skips unknown locations, so the destination is not drawn on the map.
        mCityLocation(3).mKnown = False

        Dim startDir As Car.Direction
        startX = mCityLocation(2).mBuildingX
        startY = mCityLocation(2).mBuildingY
        ' A left or right label means the location lies on a north-south segment, so the cars
        ' start heading north along it; otherwise they start heading west along the east-west
        ' segment.
        If (mCityLocation(2).mTextPos = CityLocation.TextPosition.tpLeft Or mCityLocation(2).mTextPos = CityLocation.TextPosition.tpRight) Then
            startDir = Car.Direction.dirNorth
        Else
            startDir = Car.Direction.dirWest
        End If

        ' All three cars start at the same intersection and heading; only the last constructor
        ' argument differs between them.
        mSuspectCar = New Car(mCovertAction, suspectInfo, startX, startY, startDir, 32)
        mCar1 = New Car(mCovertAction, car1Info, startX, startY, startDir, 12)
        mCar2 = New Car(mCovertAction, car2Info, startX, startY, startDir, 2)

        UpdateCarShadow()

        ' The raised border marks car 1's panel as the focused one, matching mFocusOnCar1 starting
        ' as True.
        mCar1.mCarInfo.BorderStyle = BorderStyle.Fixed3D

        CarTimer.Enabled = True

        DrawToBuffer(mGraphic.Graphics)

        ' Both ends of the end location's street segment count as the destination, since
        ' PlaceCityLocation puts the location at that segment's midpoint. These are the
        ' intersection itself plus the one north of it for left or right labels, or the one west
        ' of it otherwise.
        dstPoints = New Collection
        dstPoints.Add(New Point(mCityLocation(3).mBuildingX, mCityLocation(3).mBuildingY))
        If (mCityLocation(3).mTextPos = CityLocation.TextPosition.tpRight Or mCityLocation(3).mTextPos = CityLocation.TextPosition.tpLeft) Then
            dstPoints.Add(New Point(mCityLocation(3).mBuildingX, mCityLocation(3).mBuildingY - 1))
        Else
            dstPoints.Add(New Point(mCityLocation(3).mBuildingX - 1, mCityLocation(3).mBuildingY))
        End If

        ' Reset to -1 so AdjustDestDistMatrix can tell unvisited intersections from reached ones.
        For i = 0 To 25
            For j = 0 To 25
                mDestDist(i, j) = -1
            Next
        Next

        For Each p As Point In dstPoints
            mDestDist(p.X, p.Y) = 0
        Next

        AdjustDestDistMatrix(dstPoints, 1)
    End Sub

    ''' <summary>
    ''' Breadth-first fill of mDestDist. points is the current frontier at distance d - 1; every
    ''' unvisited neighbour joined to it by a street gets d and forms the next frontier, recursing
    ''' with d + 1 until nothing is added. E.g. with (5, 5) and (5, 4) set to 0 and a street from
    ''' (5, 5) east to (6, 5), (6, 5) becomes 1 and an intersection joined to it becomes 2.
    ''' Recursion depth grows with the longest distance.
    ''' </summary>
    Public Sub AdjustDestDistMatrix(ByVal points As Collection, ByVal d As Integer)
        Dim ns As New Collection

        For Each p1 As Point In points
            ' The street checks mirror CanCarGo: north and west use the current cell's own flags,
            ' south and east use the neighbour's, and the bounds checks keep indexes within 0 to
            ' 25.
            If (p1.Y > 0 AndAlso mBuildingMatrix(p1.X, p1.Y).mStreetS AndAlso mDestDist(p1.X, p1.Y - 1) < 0) Then
                ns.Add(New Point(p1.X, p1.Y - 1))
                mDestDist(p1.X, p1.Y - 1) = d
            End If
            If (p1.X > 0 AndAlso mBuildingMatrix(p1.X, p1.Y).mStreetE AndAlso mDestDist(p1.X - 1, p1.Y) < 0) Then
                ns.Add(New Point(p1.X - 1, p1.Y))
                mDestDist(p1.X - 1, p1.Y) = d
            End If
            If (p1.Y < 25 AndAlso mBuildingMatrix(p1.X, p1.Y + 1).mStreetS AndAlso mDestDist(p1.X, p1.Y + 1) < 0) Then
                ns.Add(New Point(p1.X, p1.Y + 1))
                mDestDist(p1.X, p1.Y + 1) = d
            End If
            If (p1.X < 25 AndAlso mBuildingMatrix(p1.X + 1, p1.Y).mStreetE AndAlso mDestDist(p1.X + 1, p1.Y) < 0) Then
                ns.Add(New Point(p1.X + 1, p1.Y))
                mDestDist(p1.X + 1, p1.Y) = d
            End If
        Next
        If (ns.Count > 0) Then AdjustDestDistMatrix(ns, d + 1)
    End Sub

    ''' <summary>
    ''' Picks a random intersection and label side for slot i and retries until the spot is far
    ''' enough from all lower-numbered locations. It then makes sure the street segment the location
    ''' sits on exists.
    ''' </summary>
    Public Sub PlaceCityLocation(ByVal text As String, ByVal i As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim posX As Integer
        Dim posY As Integer

        Do
            x = CovertAction.gRand.Next(24) + 1
            y = CovertAction.gRand.Next(24) + 1
            Dim textPos As CityLocation.TextPosition = CType(CovertAction.gRand.Next(4), CityLocation.TextPosition)
            ' Labels in the first column or row are turned to point away from the map edge instead
            ' of toward it.
            If (x = 1 And textPos = CityLocation.TextPosition.tpLeft) Then
                textPos = CityLocation.TextPosition.tpRight
            ElseIf (y = 1 And textPos = CityLocation.TextPosition.tpTop) Then
                textPos = CityLocation.TextPosition.tpBottom
            End If
            SetTextPos(x, y, textPos, posX, posY)
            mCityLocation(i) = New CityLocation(text, textPos, posX, posY, x, y)
        Loop While (IsCityLocationTooClose(i))

        ' Left or right labels put the location on the north-south segment ending at (x, y), top
        ' or bottom labels on the east-west one. Setting the flag keeps that segment drivable even
        ' if it was off, for example removed for the airport.
        If (mCityLocation(i).mTextPos = CityLocation.TextPosition.tpLeft Or mCityLocation(i).mTextPos = CityLocation.TextPosition.tpRight) Then
            mBuildingMatrix(x, y).mStreetS = True
        Else
            mBuildingMatrix(x, y).mStreetE = True
        End If
    End Sub

    ''' <summary>
    ''' Compares location ndx only with slots 0 to ndx - 1, so locations must be placed in slot
    ''' order. Distance2 is compared with Combat.Square(300), so it is used as a squared distance:
    ''' any earlier location nearer than 300 pixels makes the spot too close.
    ''' </summary>
    Public Function IsCityLocationTooClose(ByVal ndx As Integer) As Boolean
        Dim distance As Integer
        Dim p2 As Point
        Dim p1 As New Point(mCityLocation(ndx).mPosX, mCityLocation(ndx).mPosY)

        For j = 0 To ndx - 1
            p2 = New Point(mCityLocation(j).mPosX, mCityLocation(j).mPosY)
            distance = Combat.Distance2(p1, p2)
            If (distance < Combat.Square(300)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Turns intersection (x, y) into the marker's pixel point. The intersection sits at x * 64 +
    ''' 5, and the point moves 32 pixels, half a segment, north for left or right labels or west
    ''' otherwise; e.g. (4, 6) with tpRight gives (261, 357).
    ''' </summary>
    Public Sub SetTextPos(ByVal x As Integer, ByVal y As Integer, ByVal textPos As CityLocation.TextPosition, ByRef posX As Integer, ByRef posY As Integer)
        posX = x * 64 + 5
        posY = y * 64 + 5

        If (textPos = CityLocation.TextPosition.tpRight Or textPos = CityLocation.TextPosition.tpLeft) Then
            posY -= 32
        Else
            posX -= 32
        End If
    End Sub

    ''' <summary>
    ''' Paints the static map and caches it in mCityBitmap. The final copy reads from
    ''' mGraphic.Graphics, so g must be that buffer's Graphics, as it is in Init.
    ''' </summary>
    Private Sub DrawToBuffer(ByVal g As Graphics)
        g.Clear(Color.Black)

        Dim p As New Pen(Color.DimGray)
        p.Width = 10
        Dim c As Color = Color.FromArgb(50, Color.Black)
        Dim shadowBrush As New SolidBrush(c)

        Dim posX, posY As Integer
        Dim b As Building

        For i = 0 To 25
            For j = 0 To 25
                ' Cell (i, j) uses a frame whose corner is 59 pixels up and left of intersection
                ' (i, j). Each street line runs 74 pixels, 5 past each intersection, so
                ' neighbouring segments overlap at the corners.
                posX = i * 64 - 59
                posY = j * 64 - 59

                b = mBuildingMatrix(i, j)
                ' Images are skipped for cells marked -1, and all of them before a game object is
                ' set.
                If (b.mImageIndex >= 0 And Not mCovertAction Is Nothing) Then
                    g.DrawImage(mBuildingImage(b.mImageIndex), posX + 5, posY + 5)
                End If
                If (b.mStreetE = True) Then
                    g.DrawLine(p, posX - 5, posY + 64, posX + 69, posY + 64)
                End If
                If (b.mStreetS = True) Then
                    g.DrawLine(p, posX + 64, posY - 5, posX + 64, posY + 69)
                End If
            Next
        Next
        Dim c1 As CityLocation
        Dim text As SizeF
        Dim r As RectangleF
        Dim ePosX As Integer
        Dim ePosY As Integer

        For i = 0 To mCityLocation.Length - 1
            c1 = mCityLocation(i)
            If (c1.mKnown) Then
                ' A layout width of 50 wraps longer labels onto extra lines.
                text = g.MeasureString(c1.mText, Me.Font, 50)
                ' The label box sits 6 pixels from the marker on the side named by mTextPos and is
                ' centred on it along the other axis; a small white dot is drawn beside the marker
                ' point.
                If (c1.mTextPos = CityLocation.TextPosition.tpRight) Then
                    r = New RectangleF(c1.mPosX + 6, c1.mPosY - text.Height / 2, text.Width, text.Height)
                    ePosX = c1.mPosX + 3
                    ePosY = c1.mPosY - 2
                ElseIf (c1.mTextPos = CityLocation.TextPosition.tpLeft) Then
                    r = New RectangleF(c1.mPosX - 6 - text.Width, c1.mPosY - text.Height / 2, text.Width, text.Height)
                    ePosX = c1.mPosX - 7
                    ePosY = c1.mPosY - 2
                ElseIf (c1.mTextPos = CityLocation.TextPosition.tpBottom) Then
                    r = New RectangleF(c1.mPosX - text.Width / 2, c1.mPosY + 6, text.Width, text.Height)
                    ePosX = c1.mPosX - 2
                    ePosY = c1.mPosY + 3
                Else
                    r = New RectangleF(c1.mPosX - text.Width / 2, c1.mPosY - 6 - text.Height, text.Width, text.Height)
                    ePosX = c1.mPosX - 2
                    ePosY = c1.mPosY - 7
                End If
                ' A translucent black box goes behind the white text, darkening the map under the
                ' label.
                g.FillRectangle(shadowBrush, r)
                g.DrawString(c1.mText, Me.Font, Brushes.White, r)
                g.FillEllipse(Brushes.White, ePosX, ePosY, 4, 4)
            End If
        Next
        shadowBrush.Dispose()

        Dim rect As New RectangleF(0, 0, mSize, mSize)
        mCityBitmap = CopyRect(mGraphic.Graphics, rect)
    End Sub

    ''' <summary>
    ''' Copies rect out of g's device context into a new bitmap created with g's resolution, reading
    ''' from offset rect.X, rect.Y; the caller owns the returned bitmap.
    ''' </summary>
    Public Shared Function CopyRect(ByVal g As Graphics, ByVal rect As RectangleF) As Bitmap
        Dim b As New Drawing.Bitmap(CInt(rect.Width), CInt(rect.Height), g)
        Dim g1 As Graphics = Graphics.FromImage(b)

        Dim hDC As IntPtr = g.GetHdc
        Dim hDC1 As IntPtr = g1.GetHdc

        ' Bitmap bereitstellen
        BitBlt(hDC1, 0, 0, CInt(rect.Width), CInt(rect.Height), hDC, CInt(rect.X), CInt(rect.Y), &HCC0020)

        ' Zwischenspeichern: Nur so kann alles ordungsgemäß freigegeben werden, wenn die Funktion das Bitmap zurückgibt.
        Dim copy As Bitmap = CType(b.Clone(), Bitmap)

        ' Both device contexts must be released before either Graphics object is used or disposed
        ' again.
        g.ReleaseHdc(hDC)
        g1.ReleaseHdc(hDC1)
        g1.Dispose()
        b.Dispose()

        Return copy
    End Function

    ''' <summary>
    ''' Picks a car's sprite. On flasher ticks a car with a turn signal shows its left or right
    ''' image, otherwise its plain one; on other ticks the focused car shows its focus image.
    ''' Alternating each tick makes both the signal and the focus marker blink.
    ''' </summary>
    Public Sub DrawCar(ByVal g As Graphics, ByVal c As Car)
        Dim carImage As Image

        If (mShowFlashers = True) Then
            If (c.mFl = Car.FlashingLight.flLeft) Then
                carImage = c.mImageLeft
            ElseIf (c.mFl = Car.FlashingLight.flNone) Then
                carImage = c.mImage
            Else
                carImage = c.mImageRight
            End If
        ElseIf (c.Equals(GetFocusCar()) = True) Then
            carImage = c.mImageFocus
        Else
            carImage = c.mImage
        End If

        g.DrawImage(carImage, c.mPosX, c.mPosY)
    End Sub

    ''' <summary>
    ''' Composes a frame in map coordinates: the buffer is shifted by the negative scroll offsets,
    ''' the cached map and the cars are drawn, and the buffer is rendered to g.
    ''' </summary>
    Public Sub DrawOnGraphics(ByVal g As Graphics)
        Dim buffer As Graphics = mGraphic.Graphics

        buffer.TranslateTransform(CSng(-Me.HorizontalScroll.Value), CSng(-Me.VerticalScroll.Value))

        buffer.DrawImage(mCityBitmap, 0, 0)
        ' The suspect itself is drawn only while it is still where it was last seen, which holds
        ' after a sighting until it moves; otherwise only its shadow at that spot is shown.
        If (mCarShadowX = mSuspectCar.mPosX And mCarShadowY = mSuspectCar.mPosY) Then
            DrawCar(buffer, mSuspectCar)
        Else
            buffer.DrawImage(mCarShadowImage, mCarShadowX, mCarShadowY)
        End If
        DrawCar(buffer, mCar1)
        DrawCar(buffer, mCar2)

        ' The buffer's Graphics persists between frames, so the shift must be undone or it would
        ' add up on every paint.
        buffer.TranslateTransform(CSng(Me.HorizontalScroll.Value), CSng(Me.VerticalScroll.Value))
        mGraphic.Render(g)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Before Init there is no map bitmap and there are no cars to draw.
        If mCovertAction IsNot Nothing Then
            DrawOnGraphics(e.Graphics)
        End If
    End Sub

    Public Function GetFocusCar() As Car
        If (mFocusOnCar1 = True) Then
            Return mCar1
        Else
            Return mCar2
        End If
    End Function

    ''' <summary>
    ''' Tests whether observer c1 can see c2 along a straight street. Their centres must line up
    ''' within 5 pixels on one axis, and c2 must drive along that axis or be within 3 pixels of an
    ''' intersection. c1 must face toward c2 or itself be at an intersection, and every street
    ''' segment between their nearest intersections must exist.
    ''' </summary>
    Public Function CanSee(ByVal c1 As Car, ByVal c2 As Car) As Boolean
        Dim isVisible As Boolean = False

        ' Straßenrastersichtlinie
        Dim x1 As Integer = c1.GetClosestStreetX()
        Dim y1 As Integer = c1.GetClosestStreetY()
        Dim x2 As Integer = c2.GetClosestStreetX()
        Dim y2 As Integer = c2.GetClosestStreetY()

        Dim start, stop1, loop1 As Integer

        ' mDistance below 3 or above 61 means the car is near either end of its 64-pixel segment,
        ' so it stands at an intersection and can look both ways.
        If (Math.Abs(c1.mPosX + c1.mImage.Width / 2 - c2.mPosX - c2.mImage.Width / 2) < 5 And (c2.mDir = Car.Direction.dirNorth Or c2.mDir = Car.Direction.dirSouth Or c2.mDistance < 3 Or c2.mDistance > 61)) Then
            If (c1.mDir = Car.Direction.dirNorth) Then
                ' Heading north means y decreases, so c2 is ahead when its y is no larger than
                ' c1's.
                If (c1.mPosY >= c2.mPosY) Then
                    isVisible = True
                End If
            ElseIf (c1.mDir = Car.Direction.dirSouth) Then
                If (c1.mPosY <= c2.mPosY) Then
                    isVisible = True
                End If
            Else
                If (c1.mDistance < 3 Or c1.mDistance > 61) Then
                    isVisible = True
                End If
            End If

            ' Checks mStreetS for every segment between rows y1 and y2 in column x1. E.g. y1 = 3,
            ' y2 = 6 checks cells 4, 5 and 6, and y1 = 6, y2 = 3 checks 6, 5 and 4, the same three
            ' segments; any missing one blocks the view.
            If (Math.Abs(y1 - y2) > 0) Then
                start = y1
                stop1 = y2
                loop1 = 1
                If (y1 < y2) Then
                    start += 1
                ElseIf (y1 > y2) Then
                    stop1 += 1
                    loop1 = -1
                End If

                For i = start To stop1 Step loop1
                    isVisible = isVisible And mBuildingMatrix(x1, i).mStreetS
                Next
            End If
        End If

        ' The east-west case mirrors the north-south one, with columns for rows and mStreetE for
        ' mStreetS.
        If (Math.Abs(c1.mPosY + c1.mImage.Height / 2 - c2.mPosY - c2.mImage.Height / 2) < 5 And (c2.mDir = Car.Direction.dirEast Or c2.mDir = Car.Direction.dirWest Or c2.mDistance < 3 Or c2.mDistance > 61)) Then
            If (c1.mDir = Car.Direction.dirEast) Then
                If (c1.mPosX <= c2.mPosX) Then
                    isVisible = True
                End If
            ElseIf (c1.mDir = Car.Direction.dirWest) Then
                If (c1.mPosX >= c2.mPosX) Then
                    isVisible = True
                End If
            Else
                If (c1.mDistance < 3 Or c1.mDistance > 61) Then
                    isVisible = True
                End If
            End If

            ' E.g. x1 = 2, x2 = 4 checks cells 3 and 4 in row y1.
            If (Math.Abs(x1 - x2) > 0) Then
                start = x1
                stop1 = x2
                loop1 = 1
                If (x1 < x2) Then
                    start += 1
                ElseIf (x1 > x2) Then
                    stop1 += 1
                    loop1 = -1
                End If

                For i = start To stop1 Step loop1
                    isVisible = isVisible And mBuildingMatrix(i, y1).mStreetE
                Next
            End If
        End If
        Return isVisible
    End Function

    ''' <summary>
    ''' Records the suspect's current position and heading as its last-seen shadow. The image is
    ''' reloaded from file each time so the in-place rotation starts from the unrotated picture,
    ''' which is used as is for a southbound suspect.
    ''' </summary>
    Public Sub UpdateCarShadow()
        mCarShadowImage = Image.FromFile(CovertAction.LocalPath(CovertAction.exePath & "Graphic\CarShadow.jpg"))
        If (mSuspectCar.mDir = Car.Direction.dirNorth) Then
            mCarShadowImage.RotateFlip(RotateFlipType.Rotate180FlipNone)
        ElseIf (mSuspectCar.mDir = Car.Direction.dirEast) Then
            mCarShadowImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
        ElseIf (mSuspectCar.mDir = Car.Direction.dirWest) Then
            mCarShadowImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
        End If
        mCarShadowX = mSuspectCar.mPosX
        mCarShadowY = mSuspectCar.mPosY
    End Sub

    ''' <summary>
    ''' Updates c1's detection meter for one tick. It decays by Maximum / 250 unless c1 sees c2
    ''' close up once the pursuers are moving, in which case it rises more the closer they are.
    ''' Reaching the maximum in normal mode starts a 210-tick escape.
    ''' </summary>
    Public Sub AdjustVisibility(ByVal c1 As Car, ByVal c2 As Car, ByVal seen As Boolean)
        Dim washedVisibility As Integer = c1.mCarInfo.Detection.Value
        ' E.g. a Maximum of 1000 gives a decay of 4 per tick.
        Dim washOutVisibility As Integer = CInt(c1.mCarInfo.Detection.Maximum / 250)

        If (seen = True) Then
            UpdateCarShadow()
            ' A sighting while the suspect waits at the destination ends the chase successfully.
            If (mMode = Mode.mAtDestination) Then
                CarTimer.Enabled = False
                mDriving.SetMessage("The suspect pulls over and walks into a building as you quietly park nearby.")
            End If
            Dim distance As Integer
            ' When the cars share a row the gap is horizontal, otherwise vertical; CanSee only
            ' reports sightings for cars in line.
            If (Math.Abs(c1.mPosY - c2.mPosY) < 5) Then
                distance = Math.Abs(c1.mPosX - c2.mPosX)
            Else
                distance = Math.Abs(c1.mPosY - c2.mPosY)
            End If
            ' E.g. with mConsValue 0, a decay of 4 and a 40-pixel gap, the limit is 104 and the
            ' meter gains 60. At a 102-pixel gap the added term is -2, so the meter still falls
            ' slightly.
            If (distance < (100 + washOutVisibility + c1.mCarInfo.mConsValue * 20) And mMode > Mode.mAccelerateCars) Then
                washedVisibility += 100 - distance + c1.mCarInfo.mConsValue * 20
            Else
                washedVisibility -= washOutVisibility
            End If
        Else
            washedVisibility -= washOutVisibility
        End If

        ' Clamped to 0 through Maximum before being written back to the meter.
        If (washedVisibility < 0) Then
            washedVisibility = 0
        ElseIf (washedVisibility >= c1.mCarInfo.Detection.Maximum) Then
            washedVisibility = c1.mCarInfo.Detection.Maximum
            If (mMode = Mode.mNormal) Then
                mMode = Mode.mEscape
                mModeCountdown = 210
            End If
        End If

        c1.mCarInfo.Detection.Value = washedVisibility
    End Sub

    ''' <summary>
    ''' One simulation step. mStart waits 21 ticks, then mAccelerateSuspect moves only the suspect
    ''' for 14 ticks. mAccelerateCars brings car 1 and, 14 ticks later, car 2 up to speed over 28
    ''' ticks. mNormal lasts until the suspect reaches the end or detection peaks; mAtDestination
    ''' and mEscape end the chase with a message when their countdowns run out.
    ''' </summary>
    Private Sub CarTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarTimer.Tick
        Dim visible1, visible2 As Boolean

        mModeCountdown -= 1

        If (mMode = Mode.mStart) Then 'Anfangs (nichts passiert)
            If (mModeCountdown <= 0) Then
                mDriving.SetMessage("")
                mMode = Mode.mAccelerateSuspect
                mModeCountdown = 14
            End If
        ElseIf (mMode = Mode.mAccelerateSuspect) Then 'Verdächtiger wird beschleunigt
            ' Speed climbs in steps of 20 up to 40, the suspect's base speed later on.
            If (mSuspectCar.mCarInfo.mSpeed < 40) Then
                mSuspectCar.mCarInfo.mSpeed += 20
            End If
            AdvanceCar(mSuspectCar)

            If (mModeCountdown <= 0) Then
                mMode = Mode.mAccelerateCars
                mModeCountdown = 28
            End If
        Else
            If (mMode = Mode.mAccelerateCars) Then 'Wagen werden beschleunigt
                If (mCar1.mCarInfo.mSpeed < 40) Then
                    mCar1.mCarInfo.mSpeed += 20
                End If

                If (mModeCountdown <= 14) Then
                    If (mCar2.mCarInfo.mSpeed < 40) Then
                        mCar2.mCarInfo.mSpeed += 20
                    End If
                    If (mModeCountdown <= 0) Then
                        mMode = Mode.mNormal
                    End If
                End If
            ElseIf (mMode = Mode.mAtDestination) Then
                If (mModeCountdown <= 0) Then
                    CarTimer.Enabled = False
                    mDriving.SetMessage("We've totally lost track of this guy.  Let's go back to where we started.")
                End If
            ElseIf (mMode = Mode.mEscape) Then 'Entkommen
                If (mModeCountdown <= 0) Then
                    CarTimer.Enabled = False
                    mDriving.SetMessage("The suspects turns the corner and dashes into a crowded restaurant. We'll have to be less obvious next time, Max.")
                End If
            End If

            AdvanceCar(mSuspectCar)
            AdvanceCar(mCar1)
            AdvanceCar(mCar2)

            Dim largestDist As Integer
            Dim p1 As New Point(CInt(mSuspectCar.mPosX + mSuspectCar.mImage.Width / 2), CInt(mSuspectCar.mPosY + mSuspectCar.mImage.Height / 2))
            Dim p2 As New Point(mCityLocation(3).mPosX, mCityLocation(3).mPosY)
            largestDist = Combat.Distance2(p1, p2)
            ' Once the suspect's centre reaches the hidden end marker, it stops and waits 140
            ' ticks for a pursuer to spot it there.
            If (largestDist < 10 And mMode <> Mode.mAtDestination And mMode <> Mode.mEscape) Then
                mSuspectCar.mCarInfo.SetSpeed(0)
                mMode = Mode.mAtDestination
                mModeCountdown = 140
            End If
        End If

        ' Visibility runs in every mode, so meters decay even before the chase starts.
        visible1 = CanSee(mCar1, mSuspectCar)
        AdjustVisibility(mCar1, mSuspectCar, visible1)
        visible2 = CanSee(mCar2, mSuspectCar)
        AdjustVisibility(mCar2, mSuspectCar, visible2)
        If (mMode <> Mode.mStart And mMode <> Mode.mAccelerateSuspect) Then
            ' Both meters below half return an escaping suspect to normal; otherwise the escape
            ' runs until its countdown ends.
            If (mCar1.mCarInfo.Detection.Value < mCar1.mCarInfo.Detection.Maximum / 2 And mCar2.mCarInfo.Detection.Value < mCar2.mCarInfo.Detection.Maximum / 2 AndAlso mMode = Mode.mEscape) Then
                mMode = Mode.mNormal
            End If
            ' The suspect's speed is 40 by default, raised to the speed of any faster pursuer in
            ' view, plus 20 while escaping if still below 80; e.g. unseen during escape gives 60.
            ' At the destination it is held at 0.
            Dim speed As Integer = 40
            If (visible1 = True And mCar1.mCarInfo.mSpeed > speed) Then
                speed = mCar1.mCarInfo.mSpeed
            End If
            If (visible2 = True And mCar2.mCarInfo.mSpeed > speed) Then
                speed = mCar2.mCarInfo.mSpeed
            End If
            If (mMode = Mode.mEscape And speed < 80) Then
                speed += 20
            End If
            If (mMode = Mode.mAtDestination) Then
                speed = 0
            End If
            mSuspectCar.mCarInfo.SetSpeed(speed)
        End If
        Me.Invalidate()
        CenterOnCar(GetFocusCar())
        ' The comparison is evaluated first, so the flag gets the result of mShowFlashers = False
        ' and flips each tick.
        mShowFlashers = mShowFlashers = False
    End Sub

    ''' <summary>
    ''' Scrolls toward a position that centres c, clamped to the scroll range. The move is limited
    ''' to maxOffset on its longer axis, with the other axis scaled to keep the direction; e.g.
    ''' offsets (3240, 810) with a limit of 1620 become (1620, 405).
    ''' </summary>
    Public Sub CenterOnCar(ByVal c As Car)
        Dim midX As Integer
        Dim midY As Integer

        midX = CInt(c.mPosX + c.mImage.Width / 2 - Me.Width / 2)
        If (midX < Me.HorizontalScroll.Minimum) Then
            midX = Me.HorizontalScroll.Minimum
        ElseIf (midX > Me.HorizontalScroll.Maximum) Then
            midX = Me.HorizontalScroll.Maximum
        End If

        midY = CInt(c.mPosY + c.mImage.Height / 2 - Me.Height / 2)
        If (midY < Me.VerticalScroll.Minimum) Then
            midY = Me.VerticalScroll.Minimum
        ElseIf (midY > Me.VerticalScroll.Maximum) Then
            midY = Me.VerticalScroll.Maximum
        End If

        Dim maxOffset As Integer = mSize

        Dim x As Integer = Me.HorizontalScroll.Value
        Dim y As Integer = Me.VerticalScroll.Value

        Dim offsetX As Integer = midX - x
        Dim offsetY As Integer = midY - y

        If (Math.Abs(offsetX) > Math.Abs(offsetY)) Then
            If (Math.Abs(offsetX) > maxOffset) Then
                offsetY = offsetY * maxOffset / Math.Abs(offsetX)
                offsetX = maxOffset * offsetX / Math.Abs(offsetX)
            End If
        Else
            If (Math.Abs(offsetY) > maxOffset) Then
                offsetX = offsetX * maxOffset / Math.Abs(offsetY)
                offsetY = maxOffset * offsetY / Math.Abs(offsetY)
            End If
        End If

        Me.HorizontalScroll.Value = (x + offsetX)
        Me.VerticalScroll.Value = y + offsetY
    End Sub

    ''' <summary>
    ''' Whether a street leaves c's current intersection in direction d, using mBuildingMatrix's
    ''' flag layout: north and west read the current cell, south and east the next one.
    ''' </summary>
    Private Function CanCarGo(ByVal c As Car, ByVal d As Car.Direction) As Boolean
        If (d = Car.Direction.dirSouth) Then
            If (c.mStreetY = 25) Then
                Return False
            Else
                Return mBuildingMatrix(c.mStreetX, c.mStreetY + 1).mStreetS
            End If
        ElseIf (d = Car.Direction.dirNorth) Then
            Return mBuildingMatrix(c.mStreetX, c.mStreetY).mStreetS
        ElseIf (d = Car.Direction.dirEast) Then
            If (c.mStreetX = 25) Then
                Return False
            Else
                Return mBuildingMatrix(c.mStreetX + 1, c.mStreetY).mStreetE
            End If
        Else
            Return mBuildingMatrix(c.mStreetX, c.mStreetY).mStreetE
        End If
    End Function

    ''' <summary>
    ''' Scores direction d for the suspect as the mDestDist of the intersection it leads to. Random
    ''' noise of 0 to 1, or 0 to 3 while escaping, makes near-equal routes unpredictable; -1 means
    ''' there is no street that way.
    ''' </summary>
    Public Function CalculateDestDist(ByVal c As Car, ByVal d As Car.Direction) As Integer
        Dim distance As Integer

        If (CanCarGo(c, d) = False) Then
            Return -1
        End If

        If (d = Car.Direction.dirNorth) Then
            distance = mDestDist(c.mStreetX, c.mStreetY - 1)
        ElseIf (d = Car.Direction.dirSouth) Then
            distance = mDestDist(c.mStreetX, c.mStreetY + 1)
        ElseIf (d = Car.Direction.dirEast) Then
            distance = mDestDist(c.mStreetX + 1, c.mStreetY)
        Else
            distance = mDestDist(c.mStreetX - 1, c.mStreetY)
        End If

        If (mMode = Mode.mEscape) Then
            Return distance + CovertAction.gRand.Next(4)
        Else
            Return distance + CovertAction.gRand.Next(2)
        End If
    End Function

    ''' <summary>
    ''' Chooses c's heading at the intersection it has just reached and rotates its image to match.
    ''' Directions are treated as clockwise steps of one, so +1, +3 and +2 modulo 4 give right, left
    ''' and the reverse.
    ''' </summary>
    Public Sub DetermineCarDirection(ByVal c As Car)
        Dim right As Car.Direction
        Dim left As Car.Direction
        Dim opposite As Car.Direction

        right = CType(((c.mDir + 1) Mod 4), Car.Direction)
        left = CType(((c.mDir + 3) Mod 4), Car.Direction)
        opposite = CType(((c.mDir + 2) Mod 4), Car.Direction)

        If (c.Equals(mSuspectCar)) Then
            Dim spDist As Integer
            Dim rightDist As Integer
            Dim leftDist As Integer

            rightDist = CalculateDestDist(c, right)
            leftDist = CalculateDestDist(c, left)
            spDist = CalculateDestDist(c, c.mDir)
            ' The suspect takes the lowest score among right, left and straight, with -1 meaning
            ' blocked. Ties favour right, then left, over straight, and it reverses only when all
            ' three are blocked; e.g. right 6, left 7, straight 5 keeps it straight.
            If (rightDist < 0) Then
                If (leftDist < 0) Then
                    If (spDist < 0) Then
                        c.mDir = opposite
                    End If
                ElseIf (spDist < 0 Or leftDist <= spDist) Then
                    c.mDir = left
                End If
            Else
                If (leftDist < 0) Then
                    If (spDist < 0 Or rightDist <= spDist) Then
                        c.mDir = right
                    End If
                ElseIf (spDist < 0) Then
                    If (rightDist <= leftDist) Then
                        c.mDir = right
                    Else
                        c.mDir = left
                    End If
                ElseIf (rightDist <= leftDist) Then
                    If (rightDist <= spDist) Then
                        c.mDir = right
                    End If
                ElseIf (leftDist <= spDist) Then
                    c.mDir = left
                End If
            End If
        Else
            ' Pursuers follow their turn signal. With none they keep straight, trying right, then
            ' left, then reverse if blocked. A signal turns at the first intersection where that
            ' turn is possible and otherwise goes straight if it can.
            If (c.mFl = Car.FlashingLight.flNone) Then
                If (CanCarGo(c, c.mDir) = False) Then
                    If (CanCarGo(c, right) = True) Then
                        c.mDir = right
                    ElseIf (CanCarGo(c, left) = True) Then
                        c.mDir = left
                    Else
                        c.mDir = opposite
                    End If
                End If
            ElseIf (c.mFl = Car.FlashingLight.flRight) Then
                If (CanCarGo(c, right) = True) Then
                    c.mDir = right
                ElseIf (CanCarGo(c, c.mDir) = False) Then
                    If (CanCarGo(c, left) = True) Then
                        c.mDir = left
                    Else
                        c.mDir = opposite
                    End If
                End If
            ElseIf (c.mFl = Car.FlashingLight.flLeft) Then
                If (CanCarGo(c, left) = True) Then
                    c.mDir = left
                ElseIf (CanCarGo(c, c.mDir) = False) Then
                    If (CanCarGo(c, right) = True) Then
                        c.mDir = right
                    Else
                        c.mDir = opposite
                    End If
                End If
            End If
        End If
        ' The image rotation follows the chosen turn, and a signal is cleared only once the car
        ' has turned its way.
        If (c.mDir = left) Then
            c.Turn(RotateFlipType.Rotate270FlipNone)
            If (c.mFl = Car.FlashingLight.flLeft) Then c.mFl = Car.FlashingLight.flNone
        ElseIf (c.mDir = right) Then
            c.Turn(RotateFlipType.Rotate90FlipNone)
            If (c.mFl = Car.FlashingLight.flRight) Then c.mFl = Car.FlashingLight.flNone
        ElseIf (c.mDir = opposite) Then
            c.Turn(RotateFlipType.Rotate180FlipNone)
        End If
    End Sub

    ' Diese Methode bewegt das Auto etwas grob in einer Richtung (sie hat auch die Geschwindigkeit)
    Private Sub AdvanceCar(ByVal c As Car)
        ' At speed 40 the car moves 1 pixel of its 64-pixel segment per tick, at 80 it moves two.
        ' Passing 64 carries the remainder into the next segment, moves mStreetX or mStreetY to
        ' the intersection just reached and picks the next direction from there.
        c.mDistance = c.mDistance + 2 * c.mCarInfo.mSpeed / 80
        If (c.mDistance > 64) Then
            c.mDistance = c.mDistance - 64
            If (c.mDir = Car.Direction.dirSouth) Then
                c.mStreetY = c.mStreetY + 1
            ElseIf (c.mDir = Car.Direction.dirNorth) Then
                c.mStreetY = c.mStreetY - 1
            ElseIf (c.mDir = Car.Direction.dirEast) Then
                c.mStreetX = c.mStreetX + 1
            ElseIf (c.mDir = Car.Direction.dirWest) Then
                c.mStreetX = c.mStreetX - 1
            End If

            DetermineCarDirection(c)
        End If
        c.AdjustPosition()
    End Sub

    ''' <summary>
    ''' Toggles which pursuer the controls steer and moves the raised border to that car's panel.
    ''' </summary>
    Public Sub SwitchCars()
        mFocusOnCar1 = Not mFocusOnCar1
        If (mFocusOnCar1 = True) Then
            mCar1.mCarInfo.BorderStyle = BorderStyle.Fixed3D
            mCar2.mCarInfo.BorderStyle = BorderStyle.None
        Else
            mCar2.mCarInfo.BorderStyle = BorderStyle.Fixed3D
            mCar1.mCarInfo.BorderStyle = BorderStyle.None
        End If
    End Sub

    ''' <summary>
    ''' Steers the focused car. Its current heading cancels any signal, and a right or left heading
    ''' sets the matching signal for the next intersection. The reverse heading makes an immediate
    ''' U-turn only when mHandling is set; otherwise the request is ignored.
    ''' </summary>
    Public Sub Go(ByVal dir As Car.Direction)
        Dim c As Car = GetFocusCar

        If (dir = c.mDir) Then
            c.mFl = Car.FlashingLight.flNone
        ElseIf (CType(((c.mDir + 1) Mod 4), Car.Direction) = dir) Then
            c.mFl = Car.FlashingLight.flRight
        ElseIf (CType(((c.mDir + 3) Mod 4), Car.Direction) = dir) Then
            c.mFl = Car.FlashingLight.flLeft
        ElseIf (c.mCarInfo.mHandling = True) Then
            c.mFl = Car.FlashingLight.flNone
            ' The U-turn keeps the car at the same pixel spot by measuring from the other end:
            ' e.g. 20 pixels east of (4, 7) becomes 44 pixels west of (5, 7).
            c.mDistance = 64 - c.mDistance
            If (c.mDir = Car.Direction.dirSouth) Then
                c.mStreetY = c.mStreetY + 1
            ElseIf (c.mDir = Car.Direction.dirNorth) Then
                c.mStreetY = c.mStreetY - 1
            ElseIf (c.mDir = Car.Direction.dirEast) Then
                c.mStreetX = c.mStreetX + 1
            ElseIf (c.mDir = Car.Direction.dirWest) Then
                c.mStreetX = c.mStreetX - 1
            End If
            c.mDir = CType(((c.mDir + 2) Mod 4), Car.Direction)
            c.Turn(RotateFlipType.Rotate180FlipNone)
        End If
    End Sub

    ''' <summary>
    ''' Raises speed in steps of 20 while it is below mMaxSpeed.
    ''' </summary>
    Public Sub Accelerate()
        Dim fc As Car = GetFocusCar()

        If (fc.mCarInfo.mSpeed < fc.mCarInfo.mMaxSpeed) Then
            fc.mCarInfo.SetSpeed(fc.mCarInfo.mSpeed + 20)
        End If
    End Sub

    ''' <summary>
    ''' Lowers speed in steps of 20 while it is above 0.
    ''' </summary>
    Public Sub Brake()
        Dim fc As Car = GetFocusCar()

        If (fc.mCarInfo.mSpeed > 0) Then
            fc.mCarInfo.SetSpeed(fc.mCarInfo.mSpeed - 20)
        End If
    End Sub

    Public Sub Arrest()
        Dim p1 As Point = mSuspectCar.GetArrestPoint()
        Dim p2 As Point = GetFocusCar.GetArrestPoint()
        ' Only the focused car can make the arrest. It must be within 4 pixels of the
        ' suspect's arrest point.
        Dim distance As Integer = Combat.Distance2(p1, p2)
        ' A success stops the timer, which freezes all cars; an attempt out of range has no
        ' effect.
        If (distance < Combat.Square(4)) Then
            CarTimer.Enabled = False
            mDriving.SetMessage("You drive the suspect off the road and make the arrest!")
        End If
    End Sub

End Class
