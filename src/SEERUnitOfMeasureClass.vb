''' <summary>
''' Reads the units and display precision of the active Solid Edge document into paired integer
''' fields and exposes each as a read/write property. The constructor fills the fields only when the
''' password check passes, by calling GetActiveDocumentUOM. That method attaches to a running Solid
''' Edge instance and copies values from fixed entries of the active document's UnitsOfMeasure
''' collection. If it cannot attach or a read fails, fields keep whatever they held before, zero on
''' first use. GetActiveDocumentUOM is public, so calling it again refreshes every field from
''' whichever document is active then.
''' </summary>
Public Class SEERUnitOfMeasureClass
    Implements IDisposable

    ''' <summary>
    ''' Each measure has a Unit and Precision field pair; they stay zero until GetActiveDocumentUOM
    ''' reads them, and change otherwise only through the property setters.
    ''' </summary>
    Private cLengthUnit As Integer
    Private cLengthPrecision As Integer
    Private cAngleUnit As Integer
    Private cAnglePrecision As Integer
    Private cAreaUnit As Integer
    Private cAreaPrecision As Integer
    Private cVolumeUnit As Integer
    Private cVolumePrecision As Integer
    Private cMassUnit As Integer
    Private cMassPrecision As Integer
    Private cDensityUnit As Integer
    Private cDensityPrecision As Integer
    Private cTorqueUnit As Integer
    Private cTorquePrecision As Integer
    ''' <summary>
    ''' String.Equals compares ordinally and case-sensitively, so any other casing of the password
    ''' fails; a Nothing Password throws here. On a mismatch no units are read and every field stays
    ''' zero.
    ''' </summary>
    Public Sub New(ByVal Password As String)

        If Password.Equals("ELTEBEX") Then
            mAutorisedUser = True
            GetActiveDocumentUOM()

        Else
            mAutorisedUser = False
        End If
    End Sub

    ''' <summary>
    ''' Setters store the value without any range check, and a later GetActiveDocumentUOM call
    ''' overwrites caller-set values with the document's.
    ''' </summary>
    Public Property LengthUnit() As Integer
        Get
            LengthUnit = cLengthUnit
        End Get
        Set(ByVal value As Integer)
            cLengthUnit = value
        End Set
    End Property

    Public Property LengthPrecision() As Integer
        Get
            LengthPrecision = cLengthPrecision
        End Get
        Set(ByVal value As Integer)
            cLengthPrecision = value
        End Set
    End Property

    Public Property AreaUnit() As Integer
        Get
            AreaUnit = cAreaUnit
        End Get
        Set(ByVal value As Integer)
            cAreaUnit = value
        End Set
    End Property

    Public Property AreaPrecision() As Integer
        Get
            AreaPrecision = cAreaPrecision
        End Get
        Set(ByVal value As Integer)
            cAreaPrecision = value
        End Set
    End Property

    Public Property AngleUnit() As Integer
        Get
            AngleUnit = cAngleUnit
        End Get
        Set(ByVal value As Integer)
            cAngleUnit = value
        End Set
    End Property
    Public Property AnglePrecision() As Integer
        Get
            AnglePrecision = cAnglePrecision
        End Get
        Set(ByVal value As Integer)
            cAnglePrecision = value
        End Set
    End Property

    Public Property VolumeUnit() As Integer
        Get
            VolumeUnit = cVolumeUnit
        End Get
        Set(ByVal value As Integer)
            cVolumeUnit = value
        End Set
    End Property
    Public Property VolumePrecision() As Integer
        Get
            VolumePrecision = cVolumePrecision
        End Get
        Set(ByVal value As Integer)
            cVolumePrecision = value
        End Set
    End Property

    Public Property MassUnit() As Integer
        Get
            MassUnit = cMassUnit
        End Get
        Set(ByVal value As Integer)
            cMassUnit = value
        End Set
    End Property

    Public Property MassPrecision() As Integer
        Get
            MassPrecision = cMassPrecision
        End Get
        Set(ByVal value As Integer)
            cMassPrecision = value
        End Set
    End Property

    Public Property DensityUnit() As Integer
        Get
            DensityUnit = cDensityUnit
        End Get
        Set(ByVal value As Integer)
            cDensityUnit = value
        End Set
    End Property
    Public Property DensityPrecision() As Integer
        Get
            DensityPrecision = cDensityPrecision
        End Get
        Set(ByVal value As Integer)
            cDensityPrecision = value
        End Set
    End Property

    Public Property TorqueUnit() As Integer
        Get
            TorqueUnit = cTorqueUnit
        End Get
        Set(ByVal value As Integer)
            cTorqueUnit = value
        End Set
    End Property

    Public Property TorquePrecision() As Integer
        Get
            TorquePrecision = cTorquePrecision
        End Get
        Set(ByVal value As Integer)
            cTorquePrecision = value
        End Set
    End Property

    ''' <summary>
    ''' Fields are assigned one after another, length first and torque last, so an exception partway
    ''' leaves the earlier fields updated and the later ones holding their old values.
    ''' </summary>
    Public Sub GetActiveDocumentUOM()
        Dim objSEApplication As SolidEdge.Framework.Interop.Application
        Try
            ' GetObject with no path attaches to a running Solid Edge instance. If none is running
            ' it throws, objSEApplication stays Nothing, and no message is shown.
            objSEApplication = GetObject(, "SolidEdge.Application")
            Dim objSEDocument As SolidEdge.Framework.Interop.SolidEdgeDocument
            ' With no document open, ActiveDocument gives Nothing and the first UnitsOfMeasure
            ' access below throws, which the catch handles while the application reference is
            ' still set.
            objSEDocument = objSEApplication.ActiveDocument 'this should be set based on the document type but for time being as validation is done loo: Doc Not idetified
            ' and on state activated there cannot be other language support supported apart from dll.


            cLengthUnit = objSEDocument.UnitsOfMeasure.Item(1).units
            cLengthPrecision = objSEDocument.UnitsOfMeasure.Item(1).precision


            cAngleUnit = objSEDocument.UnitsOfMeasure.Item(2).units
            cAnglePrecision = objSEDocument.UnitsOfMeasure.Item(2).precision


            cAreaUnit = objSEDocument.UnitsOfMeasure.Item(3).units
            cAreaPrecision = objSEDocument.UnitsOfMeasure.Item(3).precision


            cVolumeUnit = objSEDocument.UnitsOfMeasure.Item(4).units
            cVolumePrecision = objSEDocument.UnitsOfMeasure.Item(4).precision


            cMassUnit = objSEDocument.UnitsOfMeasure.Item(5).units
            cMassPrecision = objSEDocument.UnitsOfMeasure.Item(5).precision


            cDensityUnit = objSEDocument.UnitsOfMeasure.Item(6).units
            cDensityPrecision = objSEDocument.UnitsOfMeasure.Item(6).precision


            cTorqueUnit = objSEDocument.UnitsOfMeasure.Item(17).units
            cTorquePrecision = objSEDocument.UnitsOfMeasure.Item(17).precision

            objSEDocument = Nothing
            objSEApplication = Nothing
        Catch ex As Exception
            ' A message appears only when attachment succeeded and the application's DisplayAlerts
            ' is on; a failed GetObject leaves objSEApplication Nothing, so that failure passes
            ' silently.
            If objSEApplication IsNot Nothing AndAlso objSEApplication.DisplayAlerts = True Then
                MsgBox(ex.Message)
            End If

        End Try
    End Sub
#Region " IDisposable Support "

    'CLASS DISPOSE CODE IDisposable; Don't remove these comments.

    Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in
        ' Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The class holds only integers, so there is nothing to release here and the disposing flag
    ''' has no effect.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        ' Protect from being called multiple times.
        If disposing Then

        End If
    End Sub

#End Region

End Class
