' Holds settings objects for video filters, plus a VideoFilterOptions aggregate that gathers them
' into one dictionary keyed by strings such as "-vf", "-flip", "-mirror" and "-rotate". Each
' filter class only stores values, and most offer a Clone that makes a shallow MemberwiseClone
' copy. AddFilter puts any of eight recognised filter classes under the one "-vf" key, so the
' filter added last replaces the one before it. The IsFlip, IsMirror and IsRotate setters add or
' remove their own keys. Callers read the combined result through FilterList, and RotateValue has
' to be set before IsRotate for its number to be stored.
Namespace AudioVideoFilterSettings
Public Class AudioVideoFilterSettings

    ''' <summary>
    ''' Crop rectangle held as four integers, all 0 until set; nothing checks that the rectangle
    ''' fits inside the frame.
    ''' </summary>
    Public Class VF_Crop

        Public Property Width As Integer
        Public Property Height As Integer
        Public Property XPosition As Integer
        Public Property YPosition As Integer

        ''' <summary>
        ''' A shallow copy is enough here, because every member is a value-type Integer.
        ''' </summary>
        Public Function Clone() As VF_Crop
            Return CType(Me.MemberwiseClone(), VF_Crop)
        End Function

    End Class


    ''' <summary>
    ''' Expand settings kept as text, so the setters do no numeric check and any string, including
    ''' Nothing, is stored as given.
    ''' </summary>
    Public Class Vf_Expand

        ''' <summary>
        ''' Width, height and position start as Nothing, because no initializer is given for these
        ''' fields.
        ''' </summary>
        Private _W As String
        Private _H As String
        Private _X As String
        Private _Y As String
        Private _RenderSubtitle As Boolean = False
        ''' <summary>
        ''' The integer literals on this line and the next are turned into strings on assignment, so
        ''' the fields start as the text "0" and "1".
        ''' </summary>
        Private _aspect As String = 0
        Private _Round As String = 1

        Public Property RoundWidthHeight As String
            Get
                Return _Round
            End Get
            Set(value As String)
                _Round = value
            End Set
        End Property

        Public Property AspectValueToExpand As String
            Get
                Return _aspect
            End Get
            Set(value As String)
                _aspect = value
            End Set
        End Property

        Public Property IsRenderSubtitle As Boolean
            Get
                Return _RenderSubtitle
            End Get
            Set(value As Boolean)
                _RenderSubtitle = value
            End Set
        End Property


        Public Property Width As String
            Get
                Return _W
            End Get
            Set(value As String)
                _W = value
            End Set
        End Property

        Public Property Height As String
            Get
                Return _H
            End Get
            Set(value As String)
                _H = value
            End Set
        End Property

        Public Property XPosition As String
            Get
                Return _X
            End Get
            Set(value As String)
                _X = value
            End Set
        End Property

        Public Property YPosition As String
            Get
                Return _Y
            End Get
            Set(value As String)
                _Y = value
            End Set
        End Property

        ''' <summary>
        ''' Strings are immutable, so the copy shares the string references but cannot be changed
        ''' through the original.
        ''' </summary>
        Public Function Clone() As Vf_Expand
            Return CType(Me.MemberwiseClone(), Vf_Expand)
        End Function

    End Class


    ''' <summary>
    ''' Target size for scaling, as two integers that default to 0.
    ''' </summary>
    Public Class Vf_Scale

        Public Property Width As Integer
        Public Property Height As Integer

        Public Function Clone() As Vf_Scale
            Return CType(Me.MemberwiseClone(), Vf_Scale)
        End Function

    End Class

    ''' <summary>
    ''' Holds the same two-integer shape as Vf_Scale, but it is a separate type, so AddFilter tells
    ''' the two apart by exact type.
    ''' </summary>
    Public Class Vf_ScaleDup

        Public Property Width As Integer
        Public Property Height As Integer

        Public Function Clone() As Vf_ScaleDup
            Return CType(Me.MemberwiseClone(), Vf_ScaleDup)
        End Function

    End Class


    ''' <summary>
    ''' Equalizer settings; the multiplicative fields (gamma, contrast, saturation, the per-channel
    ''' gammas and weight) start at 1 and brightness starts at 0.0.
    ''' </summary>
    Public Class VF_Equalizer2

        Private _Gamma As Double = 1
        Private _Contrast As Double = 1
        Private _Brightness As Double = 0.0
        Private _Saturation As Double = 1
        Private _GammaForRedComponent As Double = 1
        Private _GammaForGreenComponent As Double = 1
        Private _GammaForBlueComponent As Double = 1
        ''' <summary>
        ''' Weight defaults to 1 like the gamma fields; no range is enforced on this or any other
        ''' field here.
        ''' </summary>
        Private _Weight As Double = 1

        Public Property Gamma As Double
            Get
                Return _Gamma
            End Get
            Set(value As Double)
                _Gamma = value
            End Set
        End Property

        Public Property Contrast As Double
            Get
                Return _Contrast
            End Get
            Set(value As Double)
                _Contrast = value
            End Set
        End Property

        Public Property Brightness As Double
            Get
                Return _Brightness
            End Get
            Set(value As Double)
                _Brightness = value
            End Set
        End Property

        Public Property Saturation As Double
            Get
                Return _Saturation
            End Get
            Set(value As Double)
                _Saturation = value
            End Set
        End Property

        Public Property GammaForRedComponent As Double
            Get
                Return _GammaForRedComponent
            End Get
            Set(value As Double)
                _GammaForRedComponent = value
            End Set
        End Property

        Public Property GammaForGreenComponent As Double
            Get
                Return _GammaForGreenComponent
            End Get
            Set(value As Double)
                _GammaForGreenComponent = value
            End Set
        End Property

        Public Property GammaForBlueComponent As Double
            Get
                Return _GammaForBlueComponent
            End Get
            Set(value As Double)
                _GammaForBlueComponent = value
            End Set
        End Property

        Public Property Weight As Double
            Get
                Return _Weight
            End Get
            Set(value As Double)
                _Weight = value
            End Set
        End Property

        ''' <summary>
        ''' Every field is a Double, so a MemberwiseClone copy is fully independent of the original.
        ''' </summary>
        Public Function Clone() As VF_Equalizer2
            Return CType(Me.MemberwiseClone(), VF_Equalizer2)
        End Function

    End Class


    ''' <summary>
    ''' deinterlacing filter
    ''' </summary>
    Public Class VF_Yadif

        ''' <summary>
        ''' The numeric values 0–3 are explicit, so code that writes Mode as an integer gets these
        ''' exact numbers.
        ''' </summary>
        Public Enum YADIF_MODE
            OUTPUT_ONE_FRAME_FOR_EACH_FRAME = 0
            OUTPUT_ONE_FRAME_FOR_EACH_FIELD = 1
            SKIP_SPATIAL_INTERLACING_CHECK_0 = 2
            SKIP_SPATIAL_INTERLACING_CHECK_1 = 3
        End Enum

        ''' <summary>
        ''' With no initializer, Mode starts at 0, which is OUTPUT_ONE_FRAME_FOR_EACH_FRAME. This
        ''' class has no Clone, unlike most filter classes here.
        ''' </summary>
        Private _Mode As YADIF_MODE

        Public Property Mode As YADIF_MODE
            Get
                Return _Mode
            End Get
            Set(value As YADIF_MODE)
                _Mode = value
            End Set
        End Property

    End Class

    Public Class VF_Mcdeint

        ''' <summary>
        ''' The modes are numbered 0–3, and Mode defaults to FAST (0) because the backing field has
        ''' no initializer.
        ''' </summary>
        Public Enum MCDEINT_MODE
            FAST = 0
            MEDIUM = 1
            SLOW_ITERATIVE_MOTION_ESTIMATION = 2
            EXTRA_SLOW = 3
        End Enum

        Private _Mode As MCDEINT_MODE
        ''' <summary>
        ''' Parity defaults to False; the integer field on the next line is not exposed through any
        ''' property.
        ''' </summary>
        Private _Parity As Boolean
        Private _Qp As Integer

        Public Property Mode As MCDEINT_MODE
            Get
                Return _Mode
            End Get
            Set(value As MCDEINT_MODE)
                _Mode = value
            End Set
        End Property

        Public Property Parity As Boolean
            Get
                Return _Parity
            End Get
            Set(value As Boolean)
                _Parity = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Hue and saturation are stored as Short, so values must fit in the range -32768 to 32767; the
    ''' setters do no further range check.
    ''' </summary>
    Public Class VF_Hue

        Private _HueVal As Short
        Private _Sat As Short

        Public Property HueValue As Short
            Get
                Return _HueVal
            End Get
            Set(value As Short)
                _HueVal = value
            End Set
        End Property

        Public Property Saturation As Short
            Get
                Return _Sat
            End Get
            Set(value As Short)
                _Sat = value
            End Set
        End Property


        Public Function Clone() As VF_Hue
            Return CType(Me.MemberwiseClone(), VF_Hue)
        End Function

    End Class


    ''' <summary>
    ''' Collects the chosen filters and flags. FilterList is the only output that reflects AddFilter
    ''' and the flip, mirror and rotate setters; the other properties are stored without touching
    ''' the dictionary.
    ''' </summary>
    Public Class VideoFilterOptions

        ''' <summary>
        ''' enumerates avaible postprocess subfilters
        ''' </summary>
        Public Enum PP_Subfilters
            ''' <summary>
            ''' This numbering starts at 1, not 0, so an uninitialised variable of this enum type
            ''' matches no named member.
            ''' </summary>
            AUTOLEVELS = 1
            LINEAR_BLEND_DEINTERLACE = 2
            LINEAR_INTERPOLATING_DEINTERLACE = 3
            CUBIC_INTERPOLATING_DEINTERLACE = 4
            MEDIAN_DEINTERLACE = 5
            FFMPEG_DEINTERLACE = 6
            DEFAULT_PP_FILTER_COMBINATION = 7
            FAST_PP_FILTER_COMBINATION = 8
            HIGH_QUALITY_PP_FILTER_COMBINATION = 9
        End Enum

        ''' <summary>
        ''' The member at 0 is NONE, and it is the default for the DeinterlaceMethod backing field.
        ''' </summary>
        Public Enum DeInterlaceMethods
            NONE = 0
            LOWPASS5 = 1
            YADIF_NORMAL = 2
            YADIF_DOUBLE_FRAMERATE = 3
            LINEAR_BLEND = 4
            KERNDEINT = 5
            CUBIC_INTERPOLATING = 6
            LINEAR_INTERPOLATING = 7
            MEDIAN_INTERPOLATING = 8
            VIRTICAL_APPLIED_FIR = 9
        End Enum


        ''' <summary>
        ''' This -1 is the same number that _PPFlags starts with, so a PPFlags value equal to
        ''' INVALID means no flags have been set.
        ''' </summary>
        Public Const INVALID As Integer = -1

        ''' <summary>
        ''' IsHardUp is the only Boolean here that starts as True; every other flag starts as False.
        ''' </summary>
        Private _ishardup As Boolean = True
        Private _Flip As Boolean
        Private _Mirror As Boolean
        Private _Rotation As Boolean
        Private _SoftSkip As Boolean
        Private _Pullup As Boolean
        Private _RotValue As Integer
        Private _PPFlags As Integer = -1
        Private _deMethod As DeInterlaceMethods
        Private _IsCrop As Boolean
        ''' <summary>
        ''' Maps a key string to a filter object or value. "-vf" holds a filter instance, "-flip"
        ''' and "-mirror" hold True, and "-rotate" holds an Integer. The dictionary is created with
        ''' the instance and is never replaced.
        ''' </summary>
        Private _FilterList As New Dictionary(Of String, Object)

        ''' <summary>
        ''' A Nothing argument, or any type outside the eight listed, is ignored without error.
        ''' Because each recognised type is stored under the same "-vf" key, only one of them is
        ''' kept at a time. For example, adding a VF_Crop and then a VF_Hue leaves only the VF_Hue.
        ''' </summary>
        Public Sub AddFilter(filterObj As Object)
            If Not IsNothing(filterObj) Then
                ' The test uses Is on GetType, so only the exact class matches; an instance of a
                ' derived class falls through every branch and is not stored.
                If filterObj.GetType() Is GetType(AudioVideoFilterSettings.VF_Crop) Then
                    ' The old entry is removed first because Dictionary.Add throws on a duplicate
                    ' key; the empty Catch means a failed removal is silently ignored.
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    ' The object reference itself is stored, not a copy, so later changes to the
                    ' caller's VF_Crop are seen through FilterList.
                    _FilterList.Add("-vf", filterObj)
                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.VF_Equalizer2) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)
                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.Vf_Expand) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)

                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.Vf_ScaleDup) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)

                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.Vf_Scale) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)

                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.VF_Yadif) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)

                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.VF_Mcdeint) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)

                ElseIf filterObj.GetType() Is GetType(AudioVideoFilterSettings.VF_Hue) Then
                    If _FilterList.ContainsKey("-vf") Then
                        Try
                            _FilterList.Remove("-vf")
                        Catch ex As Exception
                        End Try
                    End If
                    _FilterList.Add("-vf", filterObj)

                End If
            End If
        End Sub

        ''' <summary>
        ''' Stored only; this value does not add or change any FilterList entry.
        ''' </summary>
        Public Property DeinterlaceMethod As VideoFilterOptions.DeInterlaceMethods
            Get
                Return _deMethod
            End Get
            Set(value As VideoFilterOptions.DeInterlaceMethods)
                _deMethod = value
            End Set
        End Property

        ''' <summary>
        ''' Crop detection is only a flag; it does not add an entry to FilterList.
        ''' </summary>
        Public Property IsCropDetect As Boolean
            Get
                Return _IsCrop
            End Get
            Set(value As Boolean)
                _IsCrop = value

            End Set
        End Property

        Public Property IsPullUp As Boolean
            Get
                Return _Pullup
            End Get
            Set(value As Boolean)
                _Pullup = value
            End Set
        End Property

        Public Property IsSoftSkip As Boolean
            Get
                Return _SoftSkip
            End Get
            Set(value As Boolean)
                _SoftSkip = value
            End Set
        End Property


        ''' <summary>
        ''' Starts at -1 (INVALID) and accepts any integer without checking it.
        ''' </summary>
        Public Property PPFlags As Integer
            Get
                Return _PPFlags
            End Get
            Set(value As Integer)
                _PPFlags = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live dictionary rather than a copy, so callers can add or remove entries
        ''' directly and skip the rules the setters keep.
        ''' </summary>
        Public ReadOnly Property FilterList As Dictionary(Of String, Object)
            Get
                Return _FilterList
            End Get
        End Property

        Public Property IsHardUp As Boolean
            Get
                Return _ishardup
            End Get
            Set(value As Boolean)
                _ishardup = value
            End Set
        End Property

        ''' <summary>
        ''' Setting True stores True under "-flip", adding the key or overwriting it; setting False
        ''' removes the key. So a present "-flip" key always means flip is on.
        ''' </summary>
        Public Property IsFlip As Boolean
            Get
                Return _Flip
            End Get
            Set(value As Boolean)
                _Flip = value
                If _Flip Then
                    If Not _FilterList.ContainsKey("-flip") Then
                        _FilterList.Add("-flip", _Flip)
                    Else
                        _FilterList("-flip") = _Flip
                    End If
                Else
                    If _FilterList.ContainsKey("-flip") Then
                        _FilterList.Remove("-flip")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Follows the same add-or-remove pattern as IsFlip, using the "-mirror" key.
        ''' </summary>
        Public Property IsMirror As Boolean
            Get
                Return _Mirror
            End Get
            Set(value As Boolean)
                _Mirror = value
                If _Mirror Then
                    If Not _FilterList.ContainsKey("-mirror") Then
                        _FilterList.Add("-mirror", _Mirror)
                    Else
                        _FilterList("-mirror") = _Mirror
                    End If
                Else
                    If _FilterList.ContainsKey("-mirror") Then
                        _FilterList.Remove("-mirror")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The value stored under "-rotate" is _RotValue as it is at the moment IsRotate is set.
        ''' For example, RotateValue = 90 then IsRotate = True stores 90. Doing it the other way
        ''' round stores the old value, which is 0 if RotateValue was never set.
        ''' </summary>
        Public Property IsRotate As Boolean
            Get
                Return _Rotation
            End Get
            Set(value As Boolean)
                _Rotation = value
                If _Rotation Then
                    If Not _FilterList.ContainsKey("-rotate") Then
                        _FilterList.Add("-rotate", _RotValue)
                    Else
                        _FilterList("-rotate") = _RotValue
                    End If
                Else
                    If _FilterList.ContainsKey("-rotate") Then
                        _FilterList.Remove("-rotate")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Changing this after IsRotate is True does not update the "-rotate" entry; set IsRotate
        ''' to True again to refresh it.
        ''' </summary>
        Public Property RotateValue As Integer
            Get
                Return _RotValue
            End Get
            Set(value As Integer)
                _RotValue = value
            End Set
        End Property

        ''' <summary>
        ''' MemberwiseClone copies only the reference to _FilterList, so the clone and the original
        ''' share one dictionary. Any AddFilter call or flag setter on either one changes the
        ''' FilterList of both.
        ''' </summary>
        Public Function Clone() As VideoFilterOptions
            Return CType(Me.MemberwiseClone(), VideoFilterOptions)
        End Function

    End Class


End Class
End Namespace
