' Chooses and configures an editor for a stacking event factor trait by scanning the trait's list
' of allowed value strings. CreateEditor walks the entries once and sets keyword flags such as
' date, color or no change. It also marks entries that carry angle brackets as combo-box entries,
' and sends numeric "x to y" entries through HasParsableLimit and then ExtractValueRange. After
' the scan, the entry count decides between a two-way choice and a combo box, and a fixed priority
' order picks exactly one editor type. Every editor then receives the trait's identity fields plus
' the ellipsis, function and no-change options.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Globalization

Public Module StackingEventFactorTrait_CreateEditor

       Public Function CreateEditor(ByVal source As StackingEventFactorTrait) As IStackingEventFactorTraitEditor
           ' Holds the parsed range for the range editors. It is replaced by the four-element
           ' array from ExtractValueRange whenever an entry passes the range test, so index 3
           ' exists by the time it is read.
           Dim TraitValueRange(2) As Decimal

           ' Check for Ellipsis value
           Dim _ellipsis As Boolean = False

           ' Check for NoChange value
           Dim _noChange As Boolean = False

           ' Check for DescriptionTraitEditor
           Dim _isDescriptionTrait As Boolean = False

           ' Check for DateTraitEditor
           Dim _isDateTrait As Boolean = False

           ' Check for TimeTraitEditor
           Dim _isTimeTrait As Boolean = False

           ' Check for BooleanTraitEditor
           Dim _isBooleanTrait As Boolean = False

           ' Check for TextBoxTraitEditorBasic
           Dim _isTextBoxTrait As Boolean = False

           ' Check for TextBoxTraitEditorMultiline
           Dim _isTextBoxTrait_Multiline As Boolean = False

           ' Check for ColorTraitEditor
           Dim _isColorTrait As Boolean = False

           ' Check for TextBoxWithAnyTraitEditor
           Dim _isTextBoxWithAny_Trait As Boolean = False

           ' Check for BinaryChoiceTraitEditor
           Dim _isBinaryChoiceTrait As Boolean = False

           ' Check for any ComboBox style traits
           Dim _hasComboBox As Boolean = False

           ' Test for Numeric within a range
           Dim _hasNumericRange As Boolean = False
           Dim _hasSingleDigitRange As Boolean = False

           ' Each flag is guarded by its own If Not, so once any entry sets it to True, later
           ' entries cannot clear it. The order of entries therefore does not matter for the
           ' keyword flags.
           For Each anEntry As String In source.Value
               ' Check for NoChange and handle only once.
               If Not _noChange Then
                   ' Keyword tests lower-case the entry and compare it whole, so "No Change"
                   ' matches but "no change here" does not.
                   If anEntry.ToLower <> "no change" Then
                       _noChange = False
                   Else
                       _noChange = True
                   End If
               End If

               ' Check for DescriptionTrait
               If Not _isDescriptionTrait Then
                   If anEntry.ToLower <> "description" Then
                       _isDescriptionTrait = False
                   Else
                       _isDescriptionTrait = True
                   End If
               End If

               ' Check for DateTrait
               If Not _isDateTrait Then
                   If anEntry.ToLower <> "date" Then
                       _isDateTrait = False
                   Else
                       _isDateTrait = True
                   End If
               End If

               ' Check for TimeTrait
               If Not _isTimeTrait Then
                   If anEntry.ToLower <> "time" Then
                       _isTimeTrait = False
                   Else
                       _isTimeTrait = True
                   End If
               End If

               ' Check for BooleanTrait
               If Not _isBooleanTrait Then
                   If anEntry.ToLower <> "boolean" Then
                       _isBooleanTrait = False
                   Else
                       _isBooleanTrait = True
                   End If
               End If

               ' Check for TextBoxTraitEditor
               If Not _isTextBoxTrait Then
                   If anEntry.ToLower <> "text" Then
                       _isTextBoxTrait = False
                   Else
                       _isTextBoxTrait = True
                   End If
               End If

               ' Check for TextBoxTraitEditorMultiline
               If Not _isTextBoxTrait_Multiline Then
                   If anEntry.ToLower <> "multilinetext" Then
                       _isTextBoxTrait_Multiline = False
                   Else
                       _isTextBoxTrait_Multiline = True
                   End If
               End If

               ' Check for ColorTrait
               If Not _isColorTrait Then
                   If anEntry.ToLower <> "color" Then
                       _isColorTrait = False
                   Else
                       _isColorTrait = True
                   End If
               End If

               ' Check for ComboBoxTrait
               If Not _hasComboBox Then
                   ' An entry counts as a combo-box entry when it contains both "<" and ">"
                   ' anywhere, in either order.
                   If anEntry.Contains("<") AndAlso anEntry.Contains(">") Then
                       _hasComboBox = True
                   Else
                       _hasComboBox = False
                   End If
               End If

               ' Check for TextOrAny
               If Not _isTextBoxWithAny_Trait Then
                   If anEntry.ToLower <> "textorany" Then
                       _isTextBoxWithAny_Trait = False
                   Else
                       _isTextBoxWithAny_Trait = True
                   End If
               End If

               ' NOTE: this option tests for any value with the magic word "to" in it and a number
               ' on at least one side of it.
               If anEntry.Contains("to") AndAlso HasParsableLimit(anEntry) Then
                   ' Contains here is case-sensitive, so only a lower-case "to" reaches this test.
                   ' If several entries qualify, the last one's range is kept, but both range
                   ' flags may end up set.
                   TraitValueRange = ExtractValueRange(anEntry)
                   ' Index 3 is upper minus lower. For example, "1 to 100" gives 99, which selects
                   ' the numeric range. "0 to 10" gives exactly 10, which is not greater than 10,
                   ' so it selects the single-digit range.
                   If TraitValueRange(3) > 10D Then
                       _hasNumericRange = True
                   Else
                       _hasSingleDigitRange = True
                   End If
               End If
           Next

           ' Partial BinaryChoice Test 1 - alone with only 2 values and no NoChange
           If Not _noChange AndAlso Not _hasComboBox AndAlso source.Value.Count = 2 Then
               ' Two entries with no no-change entry, such as "Yes" and "No", make a two-way
               ' choice. An entry with angle brackets blocks it.
               _isBinaryChoiceTrait = True
               ' Partial BinaryChoice Test 2 - with NoChange and only 3 values
           ElseIf _noChange AndAlso Not _hasComboBox AndAlso source.Value.Count = 3 Then
               ' The no-change entry is counted in source.Value, so three entries with one of them
               ' being no change still leave two real choices.
               _isBinaryChoiceTrait = True
           End If

           ' Partial ComboBox Test 1 - more than 2 values and no NoChange
           If Not _noChange AndAlso Not _isBinaryChoiceTrait AndAlso source.Value.Count > 2 Then
               ' Only lists not already treated as a two-way choice get here. For example, "Low",
               ' "Medium", "High" have three entries and no no-change entry, so they become a
               ' combo box.
               _hasComboBox = True
               ' Partial Combobox Test 2 - with NoChange and more than 3 values
           ElseIf _noChange AndAlso Not _isBinaryChoiceTrait AndAlso source.Value.Count > 3 Then
               _hasComboBox = True
           End If

           ' Color, ComboBox and Date traits offer the Ellipsis option
           _ellipsis = _isColorTrait OrElse _hasComboBox OrElse _isDateTrait

           Dim _editor As IStackingEventFactorTraitEditor

           ' The first True case wins, which sets the priority: keyword traits first, then color,
           ' two-way choice, combo box, and finally the range editors. A list such as "date", "a",
           ' "b" also sets the combo flag, but it still gets the date editor.
           Select Case True
               Case _isDescriptionTrait
                   _editor = New DescriptionTraitEditor
               Case _isDateTrait
                   _editor = New DateTraitEditor
               Case _isTimeTrait
                   _editor = New TimeTraitEditor
               Case _isBooleanTrait
                   _editor = New BooleanTraitEditor
               Case _isTextBoxWithAny_Trait
                   _editor = New TextBoxWithAnyTraitEditor
               Case _isTextBoxTrait_Multiline
                   _editor = New MultilineTextTraitEditor
               Case _isTextBoxTrait
                   _editor = New TextBoxTraitEditor
               Case _isColorTrait
                   _editor = New ColorTraitEditor
               Case _isBinaryChoiceTrait
                   _editor = New BinaryChoiceTraitEditor
                   ' The whole value list is passed, including any no-change entry.
                   CType(_editor, BinaryChoiceTraitEditor).Expose_ValueRange(source.Value)
               Case _hasComboBox
                   _editor = New ComboBoxTraitEditor
               Case _hasNumericRange
                   _editor = New NumericUpDownTraitEditor
                   ' The array layout is lower limit, upper limit, decimal places and span.
                   CType(_editor, NumericUpDownTraitEditor).Expose_ValueRange(TraitValueRange)
               Case _hasSingleDigitRange
                   _editor = New SingleDigitTraitEditor
                   CType(_editor, SingleDigitTraitEditor).Expose_ValueRange(TraitValueRange)
               Case Else ' DEFAULT
                   ' Entries that matched nothing fall back to a plain text box, for example a
                   ' single free-form entry.
                   _editor = New TextBoxTraitEditor
           End Select

           With _editor
               ' These settings run for whichever editor was chosen, so every editor type must
               ' accept the same basic members.
               .Expose_TraitBasics(source.ID.ToString(), source.Caption, source.Name, source.Description)
               .ValueOption_Ellipsis = _ellipsis
               .ValueOption_Function = source.Func
               .ValueOption_NoChange = _noChange
           End With

           Return _editor
       End Function

       ''' <summary>
       ''' Splits the entry at the first "to" after lower-casing it. The text before it is parsed as
       ''' the lower limit and the text after it as the upper limit. The result is an array of lower
       ''' limit, upper limit, largest count of decimal places seen, and the span between the
       ''' limits.
       ''' </summary>
       Private Function ExtractValueRange(ByVal value As String) As Decimal()
           Const magicWordTo As String = "to"

           Dim _hasLowerLimit As Boolean = False
           Dim _hasUpperLimit As Boolean = False
           Dim _hasSignificantDigits As Boolean = False

           ' These start at the opposite extremes, so any parsed value replaces them. A side that
           ' fails to parse is set to zero afterwards.
           Dim _lowerLimit As Decimal = Decimal.MaxValue
           Dim _upperLimit As Decimal = Decimal.MinValue
           Dim _remainingPortionOfTrait As Decimal = 0D
           Dim _maxDigits As Integer = 0
           Dim _extractedValue As Decimal
           Dim _negativeMember As Boolean
           Dim _positiveMember As Boolean

           Dim _lowerValue As String = value.ToLower
           Dim FloatingPointStyles As NumberStyles = NumberStyles.Number
           ' Parsing uses fixed en-US rules, so "." is the decimal point and "," a thousands
           ' separator, whatever the machine's culture. NumberStyles.Number also allows
           ' surrounding spaces and a leading sign.
           Dim InvariantCulture As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")

           If _lowerValue.Contains(magicWordTo) Then
               Dim _positionOfTo As Integer
               Dim _possibleValue As String

               _positionOfTo = _lowerValue.IndexOf(magicWordTo)

               _possibleValue = _lowerValue.Substring(0, _positionOfTo)
               _negativeMember = Decimal.TryParse(_possibleValue, FloatingPointStyles, InvariantCulture, _extractedValue)

               If _negativeMember AndAlso _extractedValue < _lowerLimit Then
                   _lowerLimit = _extractedValue
                   _hasLowerLimit = True
               Else
               End If

               If _possibleValue.Contains(".") Then
                   ' For "0.25 to 5" the left part is "0.25 ", and the trimmed text after the dot
                   ' gives two decimal places.
                   Dim _numberOfDigitsOnRightOfDecimal As Integer = _possibleValue.Split("."c)(1).Trim().Length

                   If _numberOfDigitsOnRightOfDecimal > _maxDigits Then
                       _maxDigits = _numberOfDigitsOnRightOfDecimal
                       _hasSignificantDigits = True
                   End If
               End If

               ' Adding 2 skips the two letters of "to", so for "1 to 2.50" the right part is "
               ' 2.50".
               _possibleValue = _lowerValue.Substring(_positionOfTo + 2)
               _positiveMember = Decimal.TryParse(_possibleValue, FloatingPointStyles, InvariantCulture, _extractedValue)

               If _positiveMember AndAlso _extractedValue > _upperLimit Then
                   _upperLimit = _extractedValue
                   _hasUpperLimit = True
               Else
               End If

               If _possibleValue.Contains(".") Then
                   Dim _numberOfDigitsOnRightOfDecimal As Integer = _possibleValue.Split("."c)(1).Length

                   If _numberOfDigitsOnRightOfDecimal > _maxDigits Then
                       _maxDigits = _numberOfDigitsOnRightOfDecimal
                       _hasSignificantDigits = True
                   End If
               End If
           End If

           ' If not evaluated correctly, reset these to zero
           If Not _hasLowerLimit Then _lowerLimit = 0D
           If Not _hasUpperLimit Then _upperLimit = 0D
           If Not _hasSignificantDigits Then _maxDigits = 0

           ' For example, "-5 to 5" gives a span of 10. For "to 50" the left side does not parse,
           ' so the lower limit is 0 and the span is 50.
           _remainingPortionOfTrait = _upperLimit - _lowerLimit

           ' Declaring with an upper bound of 3 gives four elements, indices 0 through 3.
           Dim _valueRange(3) As Decimal

           _valueRange(0) = _lowerLimit
           _valueRange(1) = _upperLimit
           _valueRange(2) = _maxDigits
           _valueRange(3) = _remainingPortionOfTrait

           Return _valueRange
       End Function

       ''' <summary>
       ''' Makes the same split at the first "to" as ExtractValueRange, on the lower-cased text. It
       ''' returns True when at least one side parses, which ensures that a range entry yields at
       ''' least one real limit.
       ''' </summary>
       Private Function HasParsableLimit(ByVal value As String) As Boolean
           Dim _lowerValue As String = value.ToLower
           Dim _positionOfTo As Integer = _lowerValue.IndexOf("to")
           If _positionOfTo < 0 Then Return False
           Dim _parsed As Decimal
           Dim _culture As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")
           ' OrElse stops after the left side parses, so for "5 to" the empty right side is never
           ' tried.
           Return Decimal.TryParse(_lowerValue.Substring(0, _positionOfTo), NumberStyles.Number, _culture, _parsed) _
               OrElse Decimal.TryParse(_lowerValue.Substring(_positionOfTo + 2), NumberStyles.Number, _culture, _parsed)
       End Function

   End Module
