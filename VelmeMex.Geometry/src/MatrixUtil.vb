Imports VelmeMex.Math
Imports VectorDraw.Geometry

Public Class MatrixUtil

#Region "Public methods-functions"
    ''' <summary>
    ''' Construye una matriz de transformacion a partir de dos vectores cuyo ángulo entre ellos
    ''' se quiere convertir en cero (alignThis) convirtiendolo a otro vector (alignToThis)
    ''' exisitente.
    ''' </summary>
    ''' <param name="alignToThis">Vector a alinear al cual se va a alinear el vector alignThis.</param>
    ''' <param name="alignThis">Vector a alinear.</param>
    ''' <returns></returns>
    Public Shared Function GetTransformationMatrixFromRotation(ByVal alignToThis As Line, ByVal alignThis As Line) As Matrix
        ' Aplicar la tranfromacion para necistar solo una transformacion.
        ' Usar quaterniones.
        Dim modelVector As Vector = alignToThis.ToVdVector()
        Dim pipeAccessoryVector As Vector = alignThis.ToVdVector()
        Dim m As New Matrix
        ' The matrix is built in three steps: move the start of alignThis to the origin, rotate,
        ' then move to the start of alignToThis. The rotation therefore pivots about
        ' alignThis.FromPoint.
        m.TranslateMatrix(-1 * alignThis.FromPoint.TogPoint()) ' trasladar
        ' Rotar

        Dim dotProduct As Double = modelVector.Dot(pipeAccessoryVector)
        ' For opposite unit vectors the dot product is -1 and the rotation axis between them is
        ' undefined. Directions whose unit dot product is within nine decimals of it take the
        ' half-turn branch below.
        If Math.Round(dotProduct / (modelVector.Length * pipeAccessoryVector.Length), 9) <> -1 Then
            Dim q As New Quaternion(modelVector, pipeAccessoryVector)
            Dim m2 As New Matrix(q)
            m.Multiply(m2)
        Else
            ' Aqui caso degenerado. Rotar A puntoA = -A puntoA y Ax * Bx > 0
            ' entonces eje x, else //
            Dim xOrY As New Vector(1, 0, 0)
            ' A cross product with X is zero when the vector lies along X, so Y is used whenever x
            ' is nonzero. The axis is then perpendicular to the vector, and a half turn about it
            ' reverses the vector. For example, (1,0,0) crossed with (0,1,0) gives the axis
            ' (0,0,1).
            If Math.Abs(pipeAccessoryVector.x) > 0 Then xOrY = New Vector(0, 1, 0)
            Dim cross As Vector = Vector.CrossProduct(pipeAccessoryVector, xOrY)
            m.RotateAboutAxis(cross, Math.PI)
        End If

        m.TranslateMatrix(alignToThis.FromPoint.TogPoint())
        Return m
    End Function
    ''' <summary>
    ''' Construye una matriz de transformacion a partir de dos vectores cuyo ángulo entre ellos
    ''' se quiere convertir en cero (vectorOnModel) convirtiendolo a otro vector (pipeAccessoryVector)
    ''' exisitente.
    ''' </summary>
    ''' <param name="vectorOnModel">Vector a alinear del Modelo.</param>
    ''' <param name="pipeAccessoryVector">Vector a alinear.</param>
    ''' <returns></returns>
    Public Shared Function GetTransformationMatrixFromRotation(ByVal vectorOnModel As Vector, ByVal pipeAccessoryVector As Vector, Optional p0 As gPoint = Nothing) As Matrix
        ' Aplicar la tranfromacion para necistar solo una transformacion.
        ' Usar quaterniones.
        Dim m As New Matrix
        ' Rotar

        Dim dotProduct As Double = vectorOnModel.Dot(pipeAccessoryVector)
        If Math.Round(dotProduct / (vectorOnModel.Length * pipeAccessoryVector.Length), 9) <> -1 Then
            Dim q As New Quaternion(vectorOnModel, pipeAccessoryVector)
            Dim m2 As New Matrix(q)
            m.Multiply(m2)
        Else
            ' Aqui caso degenerado. Rotar A puntoA = -A puntoA y Ax * Bx > 0
            ' entonces eje x, else //
            Dim xOrY As New Vector(1, 0, 0)
            If Math.Abs(pipeAccessoryVector.x) > 0 Then xOrY = New Vector(0, 1, 0)
            Dim cross As Vector = Vector.CrossProduct(pipeAccessoryVector, xOrY)
            m.RotateAboutAxis(cross, Math.PI)
        End If

        ' trasladar
        If p0 IsNot Nothing Then m.TranslateMatrix(p0)

        Return m
    End Function

    Private Shared _randomizer As Random
    Private Shared ReadOnly Property Randomizer As Random
        Get
            ' One Random is created lazily and shared, so closely spaced calls draw from one
            ' sequence instead of from time-seeded instances that can repeat.
            If IsNothing(_randomizer) Then _randomizer = New Random
            Return _randomizer
        End Get
    End Property

    ''' <summary>
    ''' Devuleve una transformacion alineando A con B siguiendo su respectiva dirección escalar.
    ''' A puntoA= -B puntoB.
    ''' </summary>
    ''' <param name="lineA">El vector de A para que usar.</param>
    ''' <param name="lineB">El vector de B que se asume en la posicion mas baja.</param>
    ''' <param name="lineC">El vector de B para que usar.</param>
    ''' <param name="lineD">El vector de A en la posicion mas baja.</param>
    ''' <returns>Una tranformacion para alinear A con B.</returns>
    Public Shared Function GetTransformationMatrixFromRotation(ByVal lineA As Line, ByVal lineB As Line,
                                                               lineC As Line, lineD As Line) As Matrix
        Dim modelVectorA As Vector = lineA.ToVdVector()
        Dim modelVectorB As Vector = lineB.ToVdVector()

        Dim modelVectorC As Vector = lineC.ToVdVector()
        Dim modelVectorD As Vector = lineD.ToVdVector()

        Dim m As New Matrix
        ' This translates the start of lineB to the origin, and the translation at the end places
        ' the result at the start of lineA.
        m.TranslateMatrix(-1 * lineB.FromPoint.TogPoint()) ' Trasladar

        Dim dotProduct As Double = modelVectorA.Dot(modelVectorB)
        If Math.Round(dotProduct / (modelVectorA.Length * modelVectorB.Length), 9) <> -1 Then
            Dim q As New Quaternion(modelVectorA, modelVectorB)
            m.Multiply(New Matrix(q))
        Else
            ' Aqui caso degenerado. Rotar A puntoA = -A puntoA y Ax * Bx > 0
            ' entonces eje x, else //
            Dim xOrY As New Vector(1, 0, 0)
            If Math.Abs(modelVectorB.x) > 0 Then xOrY = New Vector(0, 1, 0)
            Dim cross As Vector = Vector.CrossProduct(modelVectorB, xOrY)
            m.RotateAboutAxis(cross, Math.PI)
        End If

        ' If D is not perpendicular to B (to three decimals), D is replaced by the segment from
        ' its end's projection on lineB to that end. For example, with B along X and D from
        ' (0,0,0) to (1,1,0), the dot product is 1, the projection is (1,0,0) and the new D is
        ' (0,1,0). If there is no projection, D is kept.
        Dim test As Double = modelVectorB.Dot(modelVectorD)
        If Math.Round(test, 3) <> 0 Then
            ' El vector se ajusto, por lo tanto las normales no dan 0.
            Dim p As Point = lineD.ToPoint.GetProjection(lineB, True)
            If p IsNot Nothing Then modelVectorD = New Line(p, lineD.ToPoint, "").ToVdVector
        End If
        ' D is carried into the frame rotated by m, so that C is aligned against D as it lies
        ' after the first rotation.
        m.TransformVector(modelVectorD, True)

        Dim n As New Matrix
        Dim dotProduct2 As Double = modelVectorC.Dot(modelVectorD)
        If dotProduct2 <> -1 Then
            Dim q As New Quaternion(modelVectorC, modelVectorD)
            n.Multiply((New Matrix(q)))
        Else
            ' C and D are opposite, so a half turn about A reverses C while keeping the first
            ' alignment.
            n.RotateAboutAxis(modelVectorA, Math.PI)
        End If
        ' Resultante es m por n
        m.Multiply(n)

        m.TranslateMatrix(lineA.FromPoint.TogPoint())
        Return m
    End Function

    ''' <summary>
    ''' Devuelve una matriz de rotación aleatoria.
    ''' </summary>
    ''' <returns>Devuelve una matriz de rotación aleatoria.</returns>
    Public Shared Function GetRandomMatrix() As Matrix
        ' Escoger para X, Y, Z angulos random.
        Dim xRads As Double = Angle.DToR(Randomizer.Next(0, 360), False)
        Dim yRads As Double = Angle.DToR(Randomizer.Next(0, 360), False)
        Dim zRads As Double = Angle.DToR(Randomizer.Next(0, 360), False)
        Dim m As New Matrix
        m.RotateXMatrix(xRads)
        m.RotateYMatrix(yRads)
        m.RotateZMatrix(zRads)
        Return m
    End Function

#End Region

End Class
