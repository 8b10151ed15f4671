' Stand-in for the outside form-validation component Itboy.Components.Validator (not to be had),
' written from its callers (AppForms/ConnectionSetupForm, ay/ValidationForm): per control a
' required check, a regular expression and a range; Validate() checks the controls in tab order
' and on the first failing one shows its message, focuses it and returns False.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace Itboy.Components
    <Flags()>
    Public Enum ValidationType
        None = 0
        Required = 1
        RegularExpression = 2
        Range = 4
    End Enum

    Public Enum ValidationDataType
        [String] = 0
        [Integer] = 1
    End Enum

    Public Class Validator
        Inherits Component

        Private Class Rule
            Public Type As ValidationType
            Public DataType As ValidationDataType
            Public RequiredMessage As String = ""
            Public Pattern As String = ""
            Public PatternMessage As String = ""
            Public RangeMessage As String = ""
            Public LowerBound As String = ""
            Public UpperBound As String = ""
        End Class

        Private ReadOnly _rules As New Dictionary(Of Control, Rule)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Private Function RuleOf(ByVal control As Control) As Rule
            If Not _rules.ContainsKey(control) Then _rules(control) = New Rule()
            Return _rules(control)
        End Function

        Public Sub SetType(ByVal control As Control, ByVal type As ValidationType)
            RuleOf(control).Type = type
        End Sub

        Public Sub SetDataType(ByVal control As Control, ByVal dataType As ValidationDataType)
            RuleOf(control).DataType = dataType
        End Sub

        Public Sub SetRequiredMessage(ByVal control As Control, ByVal message As String)
            RuleOf(control).RequiredMessage = message
        End Sub

        Public Sub SetRegularExpression(ByVal control As Control, ByVal pattern As String)
            RuleOf(control).Pattern = pattern
        End Sub

        Public Sub SetRegularExpressionMessage(ByVal control As Control, ByVal message As String)
            RuleOf(control).PatternMessage = message
        End Sub

        Public Sub SetRangeMessage(ByVal control As Control, ByVal message As String)
            RuleOf(control).RangeMessage = message
        End Sub

        Public Sub SetRangeOfLowerBound(ByVal control As Control, ByVal bound As String)
            RuleOf(control).LowerBound = bound
        End Sub

        Public Sub SetRangeOfUpperBound(ByVal control As Control, ByVal bound As String)
            RuleOf(control).UpperBound = bound
        End Sub

        Public Function Validate() As Boolean
            For Each control As Control In _rules.Keys.OrderBy(Function(c) c.TabIndex)
                Dim message As String = Check(control.Text.Trim(), _rules(control))
                If message IsNot Nothing Then
                    MessageBox.Show(message)
                    control.Focus()
                    Return False
                End If
            Next
            Return True
        End Function

        Private Shared Function Check(ByVal text As String, ByVal rule As Rule) As String
            If text = "" Then
                Return If((rule.Type And ValidationType.Required) <> 0, rule.RequiredMessage, Nothing)
            End If
            If (rule.Type And ValidationType.RegularExpression) <> 0 AndAlso Not Regex.IsMatch(text, "^(?:" & rule.Pattern & ")$") Then
                Return rule.PatternMessage
            End If
            If (rule.Type And ValidationType.Range) <> 0 AndAlso Not InRange(text, rule) Then
                Return rule.RangeMessage
            End If
            Return Nothing
        End Function

        Private Shared Function InRange(ByVal text As String, ByVal rule As Rule) As Boolean
            If rule.DataType = ValidationDataType.Integer Then
                Dim value, lower, upper As Integer
                Return Integer.TryParse(text, value) AndAlso
                    (rule.LowerBound = "" OrElse (Integer.TryParse(rule.LowerBound, lower) AndAlso value >= lower)) AndAlso
                    (rule.UpperBound = "" OrElse (Integer.TryParse(rule.UpperBound, upper) AndAlso value <= upper))
            End If
            Return (rule.LowerBound = "" OrElse String.CompareOrdinal(text, rule.LowerBound) >= 0) AndAlso
                (rule.UpperBound = "" OrElse String.CompareOrdinal(text, rule.UpperBound) <= 0)
        End Function

    End Class
End Namespace
