' Holds one stripe of a sail: its sail type, stripe number and height percentage. For each name in
' PerfConstants.VSPARS_STRIPE_PROP it also holds an optional lower limit, upper limit and tack
' sign filter. The three private arrays run in parallel, indexed by the position of a name in that
' constant, and NaN or an empty string means no filter. The index and name overloads of each
' property share one storage, and the name form resolves to the index form. ToXml writes a Stripe
' element carrying only the filters that are set, and FromXML clears all filters before reading
' the same layout back.
Imports System.Xml.Linq
Imports CommonFilesPerf.PerformanceObjects

Namespace PerformanceObjects
Public Class clVSparsStripe
    ''' <summary>
    ''' Main is kept unless FromXML reads a different accepted sail type.
    ''' </summary>
    Public SailType As VSparsSailType = VSparsSailType.Main '// Sail without stay
    ''' <summary>
    ''' -1 marks an unset or failed stripe: ToXml returns Nothing for any value below 1, and FromXML
    ''' sets -1 when parsing fails.
    ''' </summary>
    Public StripeNum As Integer = -1
    Public HeightPctg As Double = 0

    '// Filters
    Private m_MinValue(UBound(PerfConstants.VSPARS_STRIPE_PROP)) As Double '//Lower limit
    ''' <summary>
    ''' Each filter array holds one slot per name in VSPARS_STRIPE_PROP, because VB array bounds
    ''' include UBound; NaN in either limit array means no limit on that side.
    ''' </summary>
    Private m_MaxValue(UBound(PerfConstants.VSPARS_STRIPE_PROP)) As Double '//Upper limit
    ''' <summary>
    ''' An empty string means no tack sign filter for that property.
    ''' </summary>
    Private m_TackSign(UBound(PerfConstants.VSPARS_STRIPE_PROP)) As String '//Tack sign

    ''' <summary>
    ''' Starts every filter empty, which is the same state ResetFilters restores.
    ''' </summary>
    Public Sub New()
        For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
            m_MinValue(i) = Double.NaN
            m_MaxValue(i) = Double.NaN
            TackSign(i) = ""
        Next
    End Sub

    '// Properties
    Default Public Property MinValueFilter(iProp As Integer) As Double
        Get
            ' This is the Default property, so Me(i) reads the lower limit. An index outside the
            ' arrays returns NaN, which HasFilter reads as no filter.
            If iProp < 0 Or iProp > UBound(PerfConstants.VSPARS_STRIPE_PROP) Then
                Return Double.NaN
            Else
                Return m_MinValue(iProp)
            End If
        End Get
        Set(value As Double)
            ' Out-of-range indexes are dropped without raising an error.
            If iProp < 0 Or iProp > UBound(PerfConstants.VSPARS_STRIPE_PROP) Then
                'Error, do nothing
            Else
                m_MinValue(iProp) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The name overload matches the name exactly as stored in VSPARS_STRIPE_PROP and forwards to
    ''' the index overload; an unknown name reads as NaN and its writes are dropped.
    ''' </summary>
    Default Public Property MinValueFilter(strPropName As String) As Double
        Get
            If Not PerfConstants.VSPARS_STRIPE_PROP.Contains(strPropName) Then
                Return Double.NaN
            Else
                ' If a name appeared more than once in the constant, IndexOf would resolve it to
                ' the first occurrence.
                Return MinValueFilter(Array.IndexOf(PerfConstants.VSPARS_STRIPE_PROP, strPropName))
            End If
        End Get
        Set(value As Double)
            If Not PerfConstants.VSPARS_STRIPE_PROP.Contains(strPropName) Then
                'Error, do nothing
            Else
                MinValueFilter(Array.IndexOf(PerfConstants.VSPARS_STRIPE_PROP, strPropName)) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same bounds rule as the lower limit: out-of-range reads give NaN and out-of-range writes are
    ''' ignored.
    ''' </summary>
    Public Property MaxValueFilter(iProp As Integer) As Double
        Get
            If iProp < 0 Or iProp > UBound(PerfConstants.VSPARS_STRIPE_PROP) Then
                Return Double.NaN
            Else
                Return m_MaxValue(iProp)
            End If
        End Get
        Set(value As Double)
            If iProp < 0 Or iProp > UBound(PerfConstants.VSPARS_STRIPE_PROP) Then
                'Error, do nothing
            Else
                m_MaxValue(iProp) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Resolves the name to its index in the same way as the MinValueFilter name overload.
    ''' </summary>
    Public Property MaxValueFilter(strPropName As String) As Double
        Get
            If Not PerfConstants.VSPARS_STRIPE_PROP.Contains(strPropName) Then
                Return Double.NaN
            Else
                Return MaxValueFilter(Array.IndexOf(PerfConstants.VSPARS_STRIPE_PROP, strPropName))
            End If
        End Get
        Set(value As Double)
            If Not PerfConstants.VSPARS_STRIPE_PROP.Contains(strPropName) Then
                'Error, do nothing
            Else
                MaxValueFilter(Array.IndexOf(PerfConstants.VSPARS_STRIPE_PROP, strPropName)) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Out-of-range reads give an empty string, which HasFilter treats as no tack sign.
    ''' </summary>
    Public Property TackSign(iProp As Integer) As String
        Get
            If iProp < 0 Or iProp > UBound(PerfConstants.VSPARS_STRIPE_PROP) Then
                Return ""
            Else
                Return m_TackSign(iProp)
            End If
        End Get
        Set(value As String)
            If iProp < 0 Or iProp > UBound(PerfConstants.VSPARS_STRIPE_PROP) Then
                'Error, do nothing
            Else
                m_TackSign(iProp) = value
            End If
        End Set
    End Property
    Public Property TackSign(strPropName As String) As String
        Get
            If Not PerfConstants.VSPARS_STRIPE_PROP.Contains(strPropName) Then
                Return ""
            Else
                Return TackSign(Array.IndexOf(PerfConstants.VSPARS_STRIPE_PROP, strPropName))
            End If
        End Get
        Set(value As String)
            If Not PerfConstants.VSPARS_STRIPE_PROP.Contains(strPropName) Then
                'Error, do nothing
            Else
                TackSign(Array.IndexOf(PerfConstants.VSPARS_STRIPE_PROP, strPropName)) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A property counts as filtered when any of its lower limit, upper limit or tack sign is set;
    ''' Me(prop) here is the default MinValueFilter. The getter derives the value from those three,
    ''' so the setter stores nothing.
    ''' </summary>
    Public Property HasFilter(prop As String) As Boolean
        Get
            If Not Double.IsNaN(Me(prop)) Then
                Return True
            ElseIf Not Double.IsNaN(Me.MaxValueFilter(prop)) Then
                Return True
            ElseIf Not Me.TackSign(prop) = "" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' no need to do anything 
            ' this property is set automatically by the above
        End Set
    End Property
    ''' <summary>
    ''' Returns True at the first filtered property; ToXml uses it to decide whether to write a
    ''' Filters element at all.
    ''' </summary>
    Public ReadOnly Property HasFilter As Boolean
        Get
            For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
                If HasFilter(PerfConstants.VSPARS_STRIPE_PROP(i)) Then Return True
            Next
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Reset all filter variables of this class
    ''' </summary>
    Public Sub ResetFilters()
        Dim i As Integer
        For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
            m_MinValue(i) = Double.NaN
            m_MaxValue(i) = Double.NaN
            m_TackSign(i) = ""
        Next

    End Sub
    ''' <summary>
    ''' Copy Filters from another Stripe to this Stripe
    ''' </summary>
    ''' <param name="source">Source Stripe to copy filters from</param>
    Public Sub CopyFilter(ByVal source As clVSparsStripe)
        ' Copies only the three filter arrays, element by element. SailType, StripeNum and
        ' HeightPctg of this stripe stay as they were, and this stripe does not take over the
        ' source's arrays.
        Dim i As Integer
        For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
            ' Accessing source.m_MinValue throws NullReferenceException when source is Nothing. Both
            ' arrays have equal length since they are sized from the same constant.
            Me.m_MinValue(i) = source.m_MinValue(i)
            Me.m_MaxValue(i) = source.m_MaxValue(i)
            Me.m_TackSign(i) = source.m_TackSign(i)
        Next
    End Sub

    '// XML
    Public Function ToXml() As XElement
        ' A stripe number below 1, including the initial -1, yields Nothing instead of an element.
        If Me.StripeNum < 1 Then Return Nothing '// Error

        Dim xml As New XElement("Stripe")
        Dim xAtt As New XAttribute("sail", Me.SailType.ToString)
        xml.Add(xAtt)
        xAtt = New XAttribute("stripeNum", Me.StripeNum)
        xml.Add(xAtt)
        xAtt = New XAttribute("heightPctg", Me.HeightPctg)
        xml.Add(xAtt)

        If Me.HasFilter Then
            Dim xFilter As New XElement("Filters")
            xml.Add(xFilter)
            For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
                If HasFilter(PerfConstants.VSPARS_STRIPE_PROP(i)) Then
                    ' Each child element is named after the lower-cased property name, the same
                    ' form FromXML looks up. It carries a lowerLimit, upperLimit or tackSign
                    ' attribute only when that filter is set.
                    Dim xStripeProp As New XElement(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower)
                    xFilter.Add(xStripeProp)

                    If Not Double.IsNaN(m_MinValue(i)) Then
                        xAtt = New XAttribute("lowerLimit", m_MinValue(i))
                        xStripeProp.Add(xAtt)
                    End If

                    If Not Double.IsNaN(m_MaxValue(i)) Then
                        xAtt = New XAttribute("upperLimit", m_MaxValue(i))
                        xStripeProp.Add(xAtt)
                    End If

                    If m_TackSign(i) <> "" Then
                        xAtt = New XAttribute("tackSign", m_TackSign(i))
                        xStripeProp.Add(xAtt)
                    End If

                End If
            Next
        End If

        Return xml
    End Function
    ''' <summary>
    ''' Reads sail type, a required stripeNum (converted implicitly to Integer), an optional
    ''' heightPctg and the filters. Returns True on success. Returns False with StripeNum set to -1
    ''' when a required attribute is missing or invalid; fields assigned before the failure keep
    ''' their new values.
    ''' </summary>
    Public Function FromXML(ByVal xEl As XElement) As Boolean
        Dim i As Integer

        '// Sail type
        Try
            ' A missing sail attribute makes First throw, which the outer Catch turns into a False
            ' result.
            Dim strType As String = xEl.Attributes("sail").First.Value.ToString.ToLower
            Dim bSailFound As Boolean = False
            ' Compares enum names without regard to case, so "MAIN" and "main" both select Main.
            ' Only Foresail, Main, Reacher and Spinnaker are accepted; any other match, or no
            ' match, throws.
            For Each s As VSparsSailType In [Enum].GetValues(GetType(VSparsSailType))
                If s.ToString.ToLower = strType Then
                    Select Case s
                        Case VSparsSailType.Foresail, VSparsSailType.Main, VSparsSailType.Reacher, VSparsSailType.Spinnaker
                            SailType = s
                            bSailFound = True
                        Case Else
                            Throw New Exception("Sail type " & s & " not handled by clSparStripe.fromXML")
                    End Select
                    Exit For
                End If
            Next
            If Not bSailFound Then Throw New Exception("Sail type " & strType & " not handled by clSparStripe.fromXML")

            '// Stripe num
            Me.StripeNum = xEl.Attributes("stripeNum").First.Value
            '// Height Pctg
            If xEl.Attributes("heightPctg").Any Then
                Try
                    ' An unreadable heightPctg falls back to 0, while an absent one leaves the
                    ' current value untouched.
                    Me.HeightPctg = System.Xml.XmlConvert.ToDouble(xEl.Attributes("heightPctg").First.Value)
                Catch ex As Exception
                    Me.HeightPctg = 0
                End Try
            End If

            '// Filters
            Me.ResetFilters()
            ' Filters were just cleared, so any property, limit or tack sign absent from the XML
            ' stays unset; only the first Filters element is read.
            If xEl.Elements("Filters").Any Then
                For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
                    If xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).Any Then
                        If xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).First.Attributes("lowerLimit").Any Then
                            Try
                                ' Me(i) is the default MinValueFilter. Each attribute is parsed on
                                ' its own, so a bad value leaves just that filter unset and the
                                ' others still load.
                                Me(i) = System.Xml.XmlConvert.ToDouble(xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).First.Attributes("lowerLimit").First.Value)
                            Catch ex As Exception

                            End Try
                        End If
                        If xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).First.Attributes("upperLimit").Any Then
                            Try
                                Me.MaxValueFilter(i) = System.Xml.XmlConvert.ToDouble(xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).First.Attributes("upperLimit").First.Value)
                            Catch ex As Exception

                            End Try
                        End If
                        If xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).First.Attributes("tackSign").Any Then
                            Try
                                Me.TackSign(i) = xEl.Elements("Filters").First.Elements(PerfConstants.VSPARS_STRIPE_PROP(i).ToLower).First.Attributes("tackSign").First.Value
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next
            End If
            Return True

        Catch ex As Exception
            ' Setting -1 makes a later ToXml return Nothing for this stripe.
            Me.StripeNum = -1
            Return False
        End Try
    End Function
End Class
End Namespace
