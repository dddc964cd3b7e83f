' This file contains all public types
Option Strict On
Option Explicit On 
' If more than one enumeration value is selected,
' the corresponding modes are ANDed with the default value of
' default and NER.
' THIS IMPLIES THAT ToolTip should be first!
<Flags()> Public Enum enmDataMenuCaptionModeSet
	''' <summary>
	''' Aliases share values: Default and DefaultCaption are 0, Substitute and SubstituteDefault
	''' are 4, Merge and MergeWithDefault are 8. A flag test cannot tell aliases apart, and 0
	''' can only be tested by equality.
	''' </summary>
	[Default] = 0
       DefaultCaption = 0
       ToolTipCaption = 1
       SubstituteDefault = 4
       MergeWithDefault = 8
       Merge = 8
       Substitute = 4
   End Enum

   <Flags()> Public Enum enmValueModeSet
       [Default] = 0
       [ReadOnly] = 1
       [Decimal] = 2
       [Integer] = 4
       ''' <summary>
       ''' YearOnly is 10, that is 8 plus the Decimal bit 2, so (mode And Decimal) = Decimal also
       ''' holds for YearOnly.
       ''' </summary>
       YearOnly = 10
       NAinterpretation = 16
   End Enum

   <Flags()> Public Enum enmMaskSet
       None = 0
       ReverseIfChecked = 1
       Hide = 2
   End Enum

   <Flags()> Public Enum enmLabelPositionSet
       ''' <summary>
       ''' Default and None are both 0, so neither can be found with an And test.
       ''' </summary>
       [Default] = 0
       None = 0
       MergeToCaption = 1
       MergeToMenu = 2
       Left = 4
       Right = 8
       Above = 16
       [Below] = 32
   End Enum


   <Flags()> Public Enum enmFittingSet
       [Default] = 0
       ''' <summary>
       ''' Default and Anchored are both 0, so test them by equality. FixedPoint is 3, the union of
       ''' FixedWidth and FixedHeight.
       ''' </summary>
       Anchored = 0
       FixedWidth = 1
       FixedHeight = 2
       FixedPoint = 3
   End Enum

   Public Enum enmDutyAction
       SetState
       SaveData
       SaveAlert
       DoNotCommit
       DoNotContinue
   End Enum

Public Enum enmControlCodeLocationSet
	Top = 1
	Bottom = 2
	RightBottom = 4
   End Enum

