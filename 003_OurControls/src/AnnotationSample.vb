Imports valrinex.prochart
Imports net.awt
Imports System.Windows.Forms
Imports Utilities.QuickFixEngineConstants
Imports Utilities

''' <summary>
''' Common base for the chart's trading annotations: it keeps the anchor price, time, note,
''' side, size and owning panel, and also passes price and time to the library's Annotation.
''' Subclasses paint in DoDraw and, while painting, may set bounds, which Contains uses for hit
''' testing; until bounds is set, no point is inside. Format starts empty here and is created by
''' each subclass on its first draw. The identity members return fixed values, so a subclass
''' that must be told apart overrides Equals and GetHashCode together.
''' </summary>
Public MustInherit Class AnnotationSample
    Inherits Annotation
    Friend price As Double
    Friend note As String
    ''' <summary>
    ''' Stays Nothing until a subclass assigns it while drawing, and is replaced on every draw,
    ''' so hit testing follows the last painted position; annotations whose drawing never sets
    ''' it are never hit.
    ''' </summary>
    Friend bounds As net.awt.Rectangle = Nothing
    ''' <summary>
    ''' Line replaces the side given to the constructor with one derived from its position type,
    ''' and ExecutionMarker draws a sell marker for any value other than Buy.
    ''' </summary>
    Friend _side As SideType
    Friend panel As ChartPanel
    ''' <summary>
    ''' Subclasses create this on their first draw, limited to at most two fraction digits; only
    ''' NewsClip formats its price text with it.
    ''' </summary>
    Friend Format As ILOG.J2CsMapping.Text.DummyFormat = Nothing
    ''' <summary>
    ''' Only Line and ExecutionMarker set this; it stays zero for the other annotations.
    ''' </summary>
    Friend _size As UInt64

    Public Sub New(ByVal p As ChartPanel, ByVal note As String, ByVal price As Double, ByVal [when] As Long, ByVal side As SideType)
        MyBase.New([when], price, p)
        Me.price = price
        Me.note = note
        Me._side = side
        Me.panel = p
    End Sub

    ''' <summary>
    ''' Indicates whether the specified point falls within the bounds of the annotation.  If no bounds have been set,
    ''' this method returns false.
    ''' </summary>
    ''' <param name="p">The coordinates being tested to see whether they are inside the shape or not.</param>
    ''' <returns>True if the x and y coordinates in the parameters fall inside the annotation.  False otherwise.</returns>
    Public Overrides Function Contains(ByVal p As net.awt.Point) As Boolean
        If Me.bounds Is Nothing Then
            Return False
        Else
            Return Me.bounds.Contains(p)
        End If
    End Function

    ''' <summary>
    ''' Indicates whether the specified Object is equal to this Object.  If not overridden, this method always
    ''' returns false.
    ''' </summary>
    ''' <param name="o">The Object to compare this Object against.</param>
    ''' <returns>False.</returns>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        ' Every comparison, even with the same instance, gives false here; Line overrides this
        ' together with GetHashCode so that it matches on position.
        Return False
    End Function

    ''' <summary>
    ''' Should produce a human-readable, short (one line) description of the annotation, suitable for use in a table of
    ''' annotations.  If a subclass does not override this method, an empty string will be returned.
    ''' </summary>
    ''' <returns>A description of the annotation.</returns>
    Protected Overrides Function GenerateDescription() As String
        Return String.Empty
    End Function
    ''' <summary>
    ''' Retrieves a unique long integer (more or less, depending on the particular annotation) that differentiates
    ''' this instance of an annotation from other instances of like annotations (of the same class).   If a subclass does not
    ''' override this method, a value of 0 will be returned.  This will break detection of duplicate annotations!  You have been
    ''' warned.
    ''' </summary>
    ''' <returns>An integer differentiating this instance from other annotations of the same class.</returns>
    Public Overrides Function GetID() As Long
        Return 0
    End Function

    ''' <summary>
    ''' Generate overrides for the equals() method in Object as well.  See the documentation for getID() for details.
    ''' </summary>
    ''' <returns>0</returns>
    Public Overrides Function GetHashCode() As Integer
        ' A constant hash puts every instance in the same bucket, which agrees with Equals
        ' above because that never reports a match.
        Return 0
    End Function

    ''' <summary>
    ''' This event should create and display the configuration dialog for this instance of an annotation.
    ''' The default implementation of this method only writes a message to the console.
    ''' </summary>
    Public Overrides Sub LaunchConfigurationDialog()
        Console.Out.WriteLine("launch a dialog here to see more information, if you'd like")
    End Sub

    ''' <summary>
    ''' Override this method if you have an interest in highlighting this annotation (if it came from a table at the
    ''' request of
    ''' the user, for instance).  Only one annotation may be highlighted at any given time, so highlighting an annotation
    ''' will unclear
    ''' highlighting of all other currently highlighted annotations (if any).  If no annotation is highlighted, then this
    ''' method will be
    ''' called with a value of null.
    ''' </summary>
    ''' <param name="g">The graphics context in which to draw the highlighting of the annotation.</param>
    Public Overrides Sub Highlight(ByVal g As net.awt.Graphics)
        ' By default an annotation has no concept of being "highlighted".  Subclasses may override this method, however,
        ' which should simply draw over the same shape that already identifies it (plus any more annotation you'd like to
        ' show user).
    End Sub
End Class
