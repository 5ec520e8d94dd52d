Imports System.Activities
Imports System.Workflow.ComponentModel
Imports System.Workflow.Activities.Rules
Imports System.IO
Imports System.Xml
Imports System.Workflow.ComponentModel.Compiler
Imports System.Workflow.ComponentModel.Serialization
Imports System.Workflow.Activities
Imports System.Activities.Statements

Namespace API.Core
    ''' <summary>
    ''' This is an extension of the Rule Set Execution Activity. 
    ''' This is designed to be used to run a Rule Set that is defined somewhere else.
    ''' </summary>
    ''' <typeparam name="T">This is the object that the Rule Set will run on.</typeparam>
    ''' <remarks>This activity is a replacement for the ExternalizedPolicy3 activity. This uses the System.Activities namespace and is work flow foundation 4.0 compatible</remarks>
    <Serializable()> _
        Public NotInheritable Class ExternalizedPolicy4(Of T)
        Inherits System.Activities.CodeActivity


#Region "Properties"
        Private m_Rules As String
        ''' <summary>
        ''' The Rule Set XML to use. This can be populated from any source.
        ''' </summary>
        ''' <value>A string containing the Rule Set XML</value>
        ''' <returns>A string containing the Rule Set XML that is set to this activity</returns>
        Public Property Rules() As String
            Get
                Rules = m_Rules
            End Get
            Set(ByVal value As String)
                m_Rules = value
            End Set
        End Property

        Private m_TargetObject As InArgument(Of T)
        ''' <summary>
        ''' This is the InArgument that contains the object that the Rule Set will run against.
        ''' </summary>
        ''' <value>InArgument(Of T)</value>
        ''' <returns>InArgument(Of T)</returns>
        ''' <remarks>Provide the object to run the Rule Set against to this InArgument</remarks>
        <RequiredArgument()> _
            Public Property TargetObject() As InArgument(Of T)
            Get
                TargetObject = m_TargetObject
            End Get
            Set(ByVal value As InArgument(Of T))
                m_TargetObject = value
            End Set
        End Property

        Private m_ResultObject As OutArgument(Of T)
        ''' <summary>
        ''' An OutArgument that will contain the object after the Rule Set is run.
        ''' </summary>
        ''' <returns>OutArgument(Of T)</returns>
        ''' <remarks>Pass an OutArgument to hold the resulting object.</remarks>
        <RequiredArgument()> _
            Public Property ResultObject() As OutArgument(Of T)
            Get
                ResultObject = m_ResultObject
            End Get
            Set(ByVal value As OutArgument(Of T))
                m_ResultObject = value
            End Set
        End Property

        Private m_ValidationErrors As OutArgument(Of System.Workflow.ComponentModel.Compiler.ValidationErrorCollection)
        ''' <summary>
        ''' An OutArgument that will contain the errors found when the Rule Set validation failed.
        ''' </summary>
        ''' <returns>OutArgument(Of ValidationErrorCollection)</returns>
        ''' <remarks>Pass an OutArgument to hold the validation errors.</remarks>
        Public Property ValidationErrors() As OutArgument(Of ValidationErrorCollection)
            Get
                ValidationErrors = m_ValidationErrors
            End Get
            Set(ByVal value As OutArgument(Of ValidationErrorCollection))
                m_ValidationErrors = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Runs the Rule Set
        ''' </summary>
        ''' <remarks>This method runs the Rule Set</remarks>
        Protected Overrides Sub Execute(ByVal context As System.Activities.CodeActivityContext)
            ' With no rules the activity ends at once, and ResultObject and ValidationErrors stay
            ' unset.
            If String.IsNullOrEmpty(Rules) Then
                Return
            End If

            Dim serializer As WorkflowMarkupSerializer = New WorkflowMarkupSerializer
            Dim rulesReader As StringReader = New StringReader(Rules)
            Dim rulesXmlReader As XmlReader = XmlReader.Create(rulesReader)

            ' Deserialize the rules into a RuleSet object
            Dim definitions As System.Workflow.Activities.Rules.RuleDefinitions = _
                TryCast(serializer.Deserialize(rulesXmlReader), System.Workflow.Activities.Rules.RuleDefinitions)
            ' TryCast gives Nothing when the markup holds anything other than RuleDefinitions.
            If definitions Is Nothing Then
                Throw New InvalidOperationException("Rules not found")
            End If

            ' Get the RuleSet object from the RuleSets collection
            If (definitions.RuleSets.Count = 0) OrElse (definitions.RuleSets(0) Is Nothing) Then
                Throw New InvalidOperationException("Ruleset not found")
            End If
            ' Only the first rule set runs; any others in the markup are ignored.
            Dim targetRuleSet As RuleSet = definitions.RuleSets(0)

            ' Get the type of the object for which the Rule Set is being executed
            Dim targetType As Type = TargetObject.Get(context).GetType

            ' Create rule validation object
            Dim validation As RuleValidation = New RuleValidation(targetType, Nothing)
            Dim args As Object

            ' Validate the Rule Set
            If Not targetRuleSet.Validate(validation) Then
                ' Errors go to the out argument before the throw, so the workflow can read them.
                ValidationErrors.Set(context, validation.Errors)
                Dim errorMessage As String = String.Format("The ruleset is not valid. {0} validation errors found", validation.Errors.Count)
                If validation.Errors.Count > 0 Then
                    For Each valError As ValidationError In validation.Errors
                        ' Each error adds another leading asterisk, e.g. one error 1342 "X" gives
                        ' "*The ruleset is not valid. 1 validation errors found: " plus a newline
                        ' and "1342: X".
                        errorMessage = String.Format("*{0}: {1}{2}: {3}", errorMessage, Environment.NewLine, valError.ErrorNumber.ToString, valError.ErrorText)
                    Next

                End If
                Throw New Exception(errorMessage)
            End If


            ' The Rule Set is valid. Assign the Target object to the arguments
            args = TargetObject.Get(context)

            ' Create a Rule Engine and execute the rule set.
            ' The engine will execute the rule set
            Dim engine As RuleEngine = New RuleEngine(targetRuleSet, validation)
            ' The engine changes the target in place; ResultObject gets the same instance back,
            ' not a copy.
            engine.Execute(args)

            ' Set the result object to the original object, which has been updated
            ResultObject.Set(context, args)

        End Sub


    End Class
End Namespace
