Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sets the BarFillStyle of the BarGraph.
        '''</summary>
        Public ReadOnly Property BarBarFillStyleDescr() As String
            Get
                Return ResourceManager.GetString("BarBarFillStyleDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This point defines the crossingpoints for the gradient of the bar.
        '''</summary>
        Public ReadOnly Property BarBarStopPoint1Descr() As String
            Get
                Return ResourceManager.GetString("BarBarStopPoint1Descr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This point defines the crossingpoints for the gradient of the bar.
        '''</summary>
        Public ReadOnly Property BarBarStopPoint2Descr() As String
            Get
                Return ResourceManager.GetString("BarBarStopPoint2Descr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Value of the Bar.
        '''</summary>
        Public ReadOnly Property BarGraphBar1Descr() As String
            Get
                Return ResourceManager.GetString("BarGraphBar1Descr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Value of the Bar.
        '''</summary>
        Public ReadOnly Property BarGraphBar3Descr() As String
            Get
                Return ResourceManager.GetString("BarGraphBar3Descr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The BackColor of the BarGraph.
        '''</summary>
        Public ReadOnly Property BarGraphBarBackColorDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarBackColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the height of the blocks.
        '''</summary>
        Public ReadOnly Property BarGraphBarBlockBreakHeightDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarBlockBreakHeightDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The height of two blocks.
        '''</summary>
        Public ReadOnly Property BarGraphBarBlockHeightDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarBlockHeightDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The BorderColor of the bar.
        '''</summary>
        Public ReadOnly Property BarGraphBarBorderColorDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarBorderColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the width of the bar.
        '''</summary>
        Public ReadOnly Property BarGraphBarBorderWidthDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarBorderWidthDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the bars second bar color (gradient, stripes...).
        '''</summary>
        Public ReadOnly Property BarGraphBarColor2Descr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarColor2Descr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the width of the bar.
        '''</summary>
        Public ReadOnly Property BarGraphBarWidthDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphBarWidthDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the arrangement of the scale.
        '''</summary>
        Public ReadOnly Property BarGraphScaleArrangementDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleArrangementDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The Color of the scale.
        '''</summary>
        Public ReadOnly Property BarGraphScaleColorDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The font of the scale.
        '''</summary>
        Public ReadOnly Property BarGraphScaleFontDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleFontDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the value between two major ticks.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMajorTicksDeltaDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMajorTicksDeltaDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the length of the major ticks.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMajorTicksLengthDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMajorTicksLengthDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the start point of major ticks.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMajorTicksStartValueDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMajorTicksStartValueDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sets the Maximum of the scale.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMaximumDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMaximumDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sets the Minimum of the scale.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMinimumDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMinimumDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the value between two minor ticks.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMinorTicksDeltaDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMinorTicksDeltaDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the length of the minor ticks.
        '''</summary>
        Public ReadOnly Property BarGraphScaleMinorTicksLengthDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleMinorTicksLengthDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Show the values next to the ticks.
        '''</summary>
        Public ReadOnly Property BarGraphScaleShowValuesDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleShowValuesDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the format of the values.
        '''</summary>
        Public ReadOnly Property BarGraphScaleValueFormatDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleValueFormatDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the width of the scale. If Auto then the width will be calculated to fit the text.
        '''</summary>
        Public ReadOnly Property BarGraphScaleWidthDescr() As String
            Get
                Return ResourceManager.GetString("BarGraphScaleWidthDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Bar.
        '''</summary>
        Public ReadOnly Property CatBarGraphBar() As String
            Get
                Return ResourceManager.GetString("CatBarGraphBar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scale.
        '''</summary>
        Public ReadOnly Property CatScale() As String
            Get
                Return ResourceManager.GetString("CatScale", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Title.
        '''</summary>
        Public ReadOnly Property CatTitle() As String
            Get
                Return ResourceManager.GetString("CatTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the second backColor of the shape of the control (gradient or temple...).
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeBackColor2Descr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeBackColor2Descr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the backColor of the shape of the control.
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeBackColorDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeBackColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the BorderColor of the shape of the control.
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeBorderColorDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeBorderColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the BorderWidth of the shape of the control.
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeBorderWidthDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeBorderWidthDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the curvature of the shape of the control.
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeCurvatureDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeCurvatureDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the CurveMode of the shape of the control.
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeCurveModeDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeCurveModeDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the GradientMode of the shape of the control.
        '''</summary>
        Public ReadOnly Property ExtendedPanelShapeGradientModeDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelShapeGradientModeDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the alignment of the text.
        '''</summary>
        Public ReadOnly Property ExtendedPanelTextAlignDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelTextAlignDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the text of a CalmevioPanel.
        '''</summary>
        Public ReadOnly Property ExtendedPanelTextDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelTextDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or reset the location of the text of the CalmevioPanel.
        '''</summary>
        Public ReadOnly Property ExtendedPanelTextLocationDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelTextLocationDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the padding of the text inside the text box of the CalmevioPanel.
        '''</summary>
        Public ReadOnly Property ExtendedPanelTextPaddingDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelTextPaddingDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets the size of the Text.
        '''</summary>
        Public ReadOnly Property ExtendedPanelTextSizeDescr() As String
            Get
                Return ResourceManager.GetString("ExtendedPanelTextSizeDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property lhr_error() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("lhr_error", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property lhr_important() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("lhr_important", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property lhr_information() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("lhr_information", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property lhr_question() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("lhr_question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property lhr_warning() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("lhr_warning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets or sets the color of the fill indicator.
        '''</summary>
        Public ReadOnly Property ProgressBarFillColorDescr() As String
            Get
                Return ResourceManager.GetString("ProgressBarFillColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The fill indicator will have a contrast color of the FillColor.
        '''</summary>
        Public ReadOnly Property ProgressBarFillTextColorDescr() As String
            Get
                Return ResourceManager.GetString("ProgressBarFillTextColorDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gets of sets the value displayed.
        '''</summary>
        Public ReadOnly Property ProgressBarValueDescr() As String
            Get
                Return ResourceManager.GetString("ProgressBarValueDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property win_error() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("win_error", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property win_important() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("win_important", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property win_information() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("win_information", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property win_question() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("win_question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property win_warning() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("win_warning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property xpa_error() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("xpa_error", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property xpa_important() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("xpa_important", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property xpa_information() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("xpa_information", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property xpa_question() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("xpa_question", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to (Stream).
        '''</summary>
        Public ReadOnly Property xpa_warning() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("xpa_warning", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
