' Pairs an arbitrary value with an image and reports the value's text through ToString. The image
' is kept in an Object field and cast back to Image on read.
Imports System.Runtime.CompilerServices

Namespace App.Imaging
#Region "Custom ComboBox Property Class"
    ''' <summary>
    ''' The name of this class is not important, but it should have as
    ''' public attributes: constructors, a Value and a ToString function.
    ''' </summary>
    <Serializable> Class ImageHolder
        Private _value As Object
        Private _image As Object

        Public Sub New()
            _value = String.Empty
            ' A 1x1 bitmap stands in for the image, so Image is not Nothing after this constructor
            ' or the one-argument one.
            _image = New Bitmap(1, 1)
        End Sub

        Public Sub New(ByVal val As Object)
            _value = val
            _image = New Bitmap(1, 1)
        End Sub

        Public Sub New(ByVal val As Object, ByVal img As Image)
            _value = val
            _image = img
        End Sub

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                _value = value
            End Set
        End Property

        Public Property Image As Image
            Get
                Return CType(_image, Image)
            End Get
            Set(ByVal value As Image)
                _image = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' Calling this when the value is Nothing raises a NullReferenceException.
            Return _value.ToString()
        End Function
    End Class
#End Region

End Namespace
