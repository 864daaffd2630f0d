''' <summary>
''' Selection settings for hit tests. Tolerances are kept squared so callers can compare them with
''' squared distances and skip the square root.
''' </summary>
Public Structure CheckContext
    Private mPowTollerance As Single
    Private mPowRefDistance As Single
    Private mZoom As Single
    Private mchkBorder As Boolean

    Public Property moveContext As MoveContext
    ''' <summary>
    ''' Abiltata se puoi agganciare al punto di origine
    ''' </summary>
    Public Property OriginEnabled As Boolean
    ''' <summary>
    ''' Raccoridno automatico
    ''' </summary>
    Public Property raccord() As MoveContext.RaccordTypes

    ''' <summary>
    ''' Vero se si vogliono selezionare le entità sui bordi
    ''' </summary>
    Public ReadOnly Property checkBorder() As Boolean
        Get
            Return mchkBorder
        End Get
    End Property


    ''' <summary>
    ''' Fattore di zoom corrente
    ''' </summary>
    Public ReadOnly Property Zoom() As Single
        Get
            Return mZoom
        End Get
    End Property

    ''' <summary>
    ''' Quadrato del valore di tolleranza
    ''' </summary>
    Public ReadOnly Property PowTollerance() As Single
        Get
            Return mPowTollerance
        End Get
    End Property


    'Normalmente la tolleranza di selzione de primitivi 
    'è pari a circa (16 pixels : zoom) ma se la distanza
    'è compresa tra questa e pow(200/ZOOM) si può effettuare
    'l'aggancio ai punti speciali
    ''' <summary>
    ''' Quadrato della distanza di riferimento per 
    ''' intervenire sui punti speciali
    ''' </summary>
    Public ReadOnly Property PowRefDistance() As Single
        Get
            Return mPowRefDistance
        End Get
    End Property

    ''' <summary>
    ''' Zoom must be non-zero. With zoom 2 the selection radius is 16/2 = 8 units, stored as 64, and
    ''' the reference distance is 200/2 = 100 units, stored as 10000. Higher zoom shrinks both in
    ''' drawing units, so they stay about the same size on screen.
    ''' </summary>
    Public Sub SetValues(ByVal zoom As Single, ByVal chkBorder As Boolean)
        mZoom = zoom
        mPowTollerance = (16 / zoom) ^ 2
        mPowRefDistance = (200 / zoom) ^ 2
        mchkBorder = chkBorder
    End Sub

End Structure
