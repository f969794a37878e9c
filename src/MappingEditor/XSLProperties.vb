' Defines, as nested classes of XSLProperties, the property objects that describe mapping elements
' to a property browser such as a PropertyGrid. Each class exposes get/set properties tagged with
' System.ComponentModel Category and Description attributes, and a read-only Type that labels the
' element kind. Every private backing field is Shared, so all instances of one nested class read
' and write the same values, and a new instance shows whatever the last writer stored. The
' function, operator and condition classes also keep public per-instance arrays that callers fill,
' and their read-only array properties return clones of those arrays.
Imports System.ComponentModel

Public Class XSLProperties

    ''' <summary>
    ''' Two-valued enum used in place of Boolean for the Item_EasyLine flags, so a property browser
    ''' lists the choices by the member names Yes and No.
    ''' </summary>
    Public Enum E_YesNoEN
        Yes
        No
    End Enum
    '-----------------------------------------------------------------------------------
    ' Elements of map settings section
    '-----------------------------------------------------------------------------------
    Public Class Item_BasicInfo
        ''' <summary>
        ''' These three fields are Shared and start as empty strings, so before any set every
        ''' Item_BasicInfo getter returns a String rather than Nothing, and a value set through one
        ''' instance is seen by all others.
        ''' </summary>
        Private Shared m_sXslFilename As String = ""
        Private Shared m_sSourceFilename As String = ""
        Private Shared m_sDestFilename As String = ""

        <Category("Document") _
         , Description("Name of mapping")> _
        Property Name() As Object
            Get
                ' Assigning to the property's own name sets the Get's return value, which VB
                ' allows as an alternative to Return.
                Name = m_sXslFilename
            End Get
            Set(ByVal Value As Object)
                ' Value is Object but the field is String, so the setter converts implicitly on
                ' assignment, which needs Option Strict Off. For example, setting 5 stores "5".
                m_sXslFilename = Value
            End Set
        End Property

        <Category("Source") _
           , Description("Filename of source document")> _
          Property SourceFilename() As Object
            Get
                SourceFilename = m_sSourceFilename
            End Get
            Set(ByVal Value As Object)
                m_sSourceFilename = Value
            End Set
        End Property

        <Category("Target") _
         , Description("Filename of target document")> _
        Property TargetFilename() As Object
            Get
                TargetFilename = m_sDestFilename
            End Get
            Set(ByVal Value As Object)
                m_sDestFilename = Value
            End Set
        End Property
    End Class

    '-----------------------------------------------------------------------------------
    ' Elements of columns setting section
    '-----------------------------------------------------------------------------------
    Public Class Item_EasyLine
        ''' <summary>
        ''' Shared fields: after a.Source = "x" on one Item_EasyLine, a second instance b also
        ''' returns "x" from b.Source.
        ''' </summary>
        Private Shared m_SourceNode As String
        Private Shared m_DestinationNode As String
        Private Shared m_Condition As String
        ''' <summary>
        ''' Shared initializers run once per type, not per instance, so these defaults (No, Yes, No)
        ''' apply only until the first set on any instance. A later New Item_EasyLine does not
        ''' restore them.
        ''' </summary>
        Private Shared m_DoesForEach As E_YesNoEN = E_YesNoEN.No
        Private Shared m_PassesValue As E_YesNoEN = E_YesNoEN.Yes
        Private Shared m_UsesTemplate As E_YesNoEN = E_YesNoEN.No

        <Category("Element") _
         , ParenthesizePropertyName(True) _
         , Description("Type of element")> _
        ReadOnly Property Type() As String
            Get
                ' Fixed label with no backing field. ParenthesizePropertyName makes a browser show
                ' it as "(Type)", which sorts it ahead of the other names in alphabetical view.
                Return "Link"
            End Get
        End Property

        <Category("Source and target") _
       , Description("Name of source node of link")> _
        Property [Source]() As Object
            Get
                Return m_SourceNode
            End Get
            Set(ByVal Value As Object)
                ' Stored through the String field, so a non-string Object is converted to its
                ' string form before it is kept.
                m_SourceNode = Value
            End Set
        End Property

        <Category("Source and target") _
         , Description("Name of target node of link")> _
        Property [Target]() As Object
            Get
                Return m_DestinationNode
            End Get
            Set(ByVal Value As Object)
                m_DestinationNode = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Determines whether to operate on each instance of the source node")> _
        Property [DoesForEach]() As E_YesNoEN
            Get
                Return m_DoesForEach
            End Get
            Set(ByVal Value As E_YesNoEN)
                m_DoesForEach = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Determines whether to copy the value of the source node to the target node")> _
        Property [PassesValue]() As E_YesNoEN
            Get
                Return m_PassesValue
            End Get
            Set(ByVal Value As E_YesNoEN)
                m_PassesValue = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Determines whether to create a new template for the link")> _
        Property [UsesTemplate]() As E_YesNoEN
            Get
                Return m_UsesTemplate
            End Get
            Set(ByVal Value As E_YesNoEN)
                m_UsesTemplate = Value
            End Set
        End Property
    End Class
    '-----------------------------------------------------------------------------------
    ' Elements of constants settings section
    '-----------------------------------------------------------------------------------
    Public Class Item_Constant
        ''' <summary>
        ''' Shared like every field here, so all constants shown through Item_Constant share one
        ''' value and one data type.
        ''' </summary>
        Private Shared m_sValue As String
        Public Enum ConstantType
            Numeric
            [String]
        End Enum
        ''' <summary>
        ''' Despite the s prefix, this holds the ConstantType enum, and its default is String.
        ''' </summary>
        Private Shared m_sDataType As ConstantType = ConstantType.String

        ''' <summary>
        ''' Type has no As clause, so it is typed Object, unlike the String-typed Type of the
        ''' sibling classes. It still always returns the same label.
        ''' </summary>
        <Category("Element") _
         , ParenthesizePropertyName(True) _
         , Description("Type of element")> _
        ReadOnly Property Type()
            Get
                Return "XSLT Constant"
            End Get
        End Property

        <Category("Parameters") _
         , Description("Value of constant")> _
        Property Value() As String
            Get
                Return m_sValue
            End Get
            Set(ByVal Value As String)
                ' The setter parameter shadows the property name Value, so inside the setter Value
                ' means the incoming argument.
                m_sValue = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Type of constant")> _
        Property DataType() As ConstantType
            Get
                Return m_sDataType
            End Get
            Set(ByVal Value As ConstantType)
                m_sDataType = Value
            End Set
        End Property
    End Class

    '-----------------------------------------------------------------------------------
    ' Elements of script settings section
    '-----------------------------------------------------------------------------------
    Public Class Item_Function
        ''' <summary>
        ''' Both fields are Shared, while BoxFunctionParameters below is per instance. Reading
        ''' Parameters copies one instance's array into storage common to all instances.
        ''' </summary>
        Private Shared m_Name As String
        Private Shared m_Parameters() As String
        ''' <summary>
        ''' Callers fill this public per-instance array. It must be assigned before Parameters is
        ''' read, because the getter calls Clone on it.
        ''' </summary>
        Public BoxFunctionParameters() As String
        <Category("Element") _
         , ParenthesizePropertyName(True) _
         , Description("Type of element")> _
        ReadOnly Property Type() As String
            Get
                Return "XSLT Function"
            End Get
        End Property

        <Category("Parameters") _
         , Description("Name of XSLT function")> _
        Property Name() As Object
            Get
                Return m_Name
            End Get
            Set(ByVal Value As Object)
                m_Name = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Parameters of XSLT function")> _
        ReadOnly Property Parameters() As String()
            Get
                ' Array.Clone makes a new array holding the same string references and returns it
                ' as Object, which is implicitly converted back to String(). Edits to the returned
                ' array therefore leave BoxFunctionParameters unchanged. If BoxFunctionParameters
                ' is Nothing, this call throws NullReferenceException.
                m_Parameters = BoxFunctionParameters.Clone()
                Return m_Parameters
            End Get
        End Property
    End Class

    Public Class Item_ConditionXSLChoose
        Private Shared m_Name As String
        Private Shared m_Parameters_Values() As String
        Private Shared m_Parameters_Conditions() As String
        Private Shared m_Parameters_Otherwise As String
        ''' <summary>
        ''' Declared without As, so PosFixed is Object.
        ''' </summary>
        Private Shared PosFixed

        ''' <summary>
        ''' Public per-instance arrays filled by callers, read back only through the clones made by
        ''' Values and Conditions. Each must be non-Nothing before its property is read.
        ''' </summary>
        Public Parameter_Values() As Object
        Public Parameter_Conditions() As Object

        <Category("Element") _
      , ParenthesizePropertyName(True) _
         , Description("Type of element")> _
        ReadOnly Property Type() As String
            Get
                Return "Condition"
            End Get
        End Property

        <Category("Element") _
         , Description("Name of XSLT function")> _
        Property Name() As Object
            Get
                Name = m_Name
            End Get
            Set(ByVal Value As Object)
                m_Name = Value
            End Set
        End Property


        <Category("Parameters") _
         , Description("Values for xsl:choose command")> _
        ReadOnly Property Values() As Object()
            Get
                ' Clones Parameter_Values into the shared field and returns that clone. Each read
                ' replaces the shared copy with the caller instance's current contents.
                m_Parameters_Values = Parameter_Values.Clone()
                Return m_Parameters_Values
            End Get
        End Property

        <Category("Parameters") _
         , Description("Conditions for xsl:choose command")> _
        ReadOnly Property Conditions() As Object()
            Get
                ' Same copy-on-read as Values, applied to Parameter_Conditions.
                m_Parameters_Conditions = Parameter_Conditions.Clone()
                Return m_Parameters_Conditions
            End Get
        End Property


        <Category("Parameters") _
         , Description("Otherwise part of xsl:choose function. This case is used if no one condition is true.")> _
        Property Otherwise() As Object
            Get
                ' Returns the String field, so a non-string Object given to the setter comes back
                ' in its converted string form.
                Return m_Parameters_Otherwise
            End Get
            Set(ByVal Value As Object)
                m_Parameters_Otherwise = Value
            End Set
        End Property

    End Class

    Public Class Item_ConditionXSLIf

        Private Shared m_Name As String
        Private Shared m_Parameters_Values() As String
        Private Shared m_Parameters_Conditions() As String
        ''' <summary>
        ''' Object-typed, unlike the String fields. PositionIsFixed therefore keeps whatever it is
        ''' given unconverted: True stays a Boolean and "yes" stays a String.
        ''' </summary>
        Private Shared PosFixed

        Public Parameter_Values() As Object
        Public Parameter_Conditions() As Object

        <Category("Element") _
      , ParenthesizePropertyName(True) _
        , Description("Type of element")> _
        ReadOnly Property Type() As String
            Get
                Return "Condition"
            End Get
        End Property

        <Category("Element") _
        , Description("Name of XSLT function")> _
       Property Name() As Object
            Get
                ' Same function-name return assignment as in Item_ConditionXSLChoose, and it is
                ' likewise shared by all instances.
                Name = m_Name
            End Get
            Set(ByVal Value As Object)
                m_Name = Value
            End Set
        End Property


        <Category("Parameters") _
         , Description("Values for xsl:if command")> _
        ReadOnly Property Values() As Object()
            Get
                ' Returns a fresh copy of this instance's Parameter_Values, after also storing
                ' that copy in the shared field.
                m_Parameters_Values = Parameter_Values.Clone()
                Return m_Parameters_Values
            End Get
        End Property

        <Category("Parameters") _
         , Description("Conditions for xsl:if command")> _
        ReadOnly Property Conditions() As Object()
            Get
                ' Same copy-on-read for Parameter_Conditions. Parameter_Conditions must be
                ' assigned first, or Clone throws NullReferenceException.
                m_Parameters_Conditions = Parameter_Conditions.Clone()
                Return m_Parameters_Conditions
            End Get
        End Property

        <Category("Parameters") _
         , Description("Positioning of xsl:if command")> _
        Property PositionIsFixed() As Object
            Get
                ' No conversion occurs here because both the property and PosFixed are Object, so
                ' the getter returns exactly what was last set on any instance.
                Return PosFixed
            End Get
            Set(ByVal Value As Object)
                PosFixed = Value
            End Set
        End Property
    End Class

    Public Class Item_ExternFunction

        Private Shared m_Name As String
        Private Shared m_Parameters() As String
        ''' <summary>
        ''' Per-instance parameter list for the extern function. Reading Parameters clones it, so it
        ''' must be assigned before that read.
        ''' </summary>
        Public BoxFunctionParameters() As String
        <Description("Type of element") _
      , Category("Element") _
      , ParenthesizePropertyName(True)> _
ReadOnly Property Type() As String
            Get
                Return "Extern Function"
            End Get
        End Property


        <Category("Parameters") _
         , Description("Name of extern function")> _
        Property Name() As Object
            Get
                Return m_Name
            End Get
            Set(ByVal Value As Object)
                m_Name = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Parameters of extern function")> _
        ReadOnly Property Parameters() As String()
            Get
                ' Copies BoxFunctionParameters as in Item_Function: the caller gets a new array,
                ' and the shared m_Parameters is overwritten on every read.
                m_Parameters = BoxFunctionParameters.Clone()
                Return m_Parameters
            End Get
        End Property
    End Class

    Public Class Item_Operator

        Private Shared m_Name As String
        Private Shared m_Operands() As String
        ''' <summary>
        ''' Per-instance operand list. Operands returns a clone of it, so callers cannot change it
        ''' through the returned array.
        ''' </summary>
        Public BoxOperatorOperands() As String


        <Category("Element") _
         , ParenthesizePropertyName(True) _
         , Description("Type of element")> _
ReadOnly Property Type() As String
            Get
                Return "XSLT Operator"
            End Get
        End Property


        <Category("Parameters") _
         , Description("Name of XSLT operator")> _
        Property Name() As Object
            Get
                Return m_Name
            End Get
            Set(ByVal Value As Object)
                m_Name = Value
            End Set
        End Property


        <Category("Parameters") _
         , Description("Operands of XSLT operator")> _
        ReadOnly Property Operands() As String()
            Get
                ' Clones BoxOperatorOperands and converts the Object result back to String(). If
                ' the array was never assigned, the Clone call throws NullReferenceException.
                m_Operands = BoxOperatorOperands.Clone()
                Return m_Operands
            End Get
        End Property
    End Class

    Public Class Item_XPathLine
        ''' <summary>
        ''' All four fields are Shared Strings, while the properties below have no As clause and are
        ''' typed Object. Each setter therefore converts its argument to a String when storing it.
        ''' </summary>
        Private Shared m_TypeOfSource As String
        Private Shared m_TypeOfDestination As String
        Private Shared m_Source As String
        Private Shared m_Destination As String


        <Category("Element") _
         , ParenthesizePropertyName(True) _
         , Description("Type of element")> _
ReadOnly Property Type() As String
            Get
                Return "XPath Link"
            End Get
        End Property

        <Category("Parameters") _
       , Description("Type of source of XPath link")> _
    Property SourceType()
            Get
                ' Returns the shared String, so the Object-typed property always yields a String
                ' or Nothing, whatever type was set.
                Return m_TypeOfSource
            End Get
            Set(ByVal Value)
                m_TypeOfSource = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Type of target of XPath link")> _
        Property TargetType()
            Get
                Return m_TypeOfDestination
            End Get
            Set(ByVal Value)
                m_TypeOfDestination = Value
            End Set
        End Property


        <Category("Parameters") _
         , Description("Source of XPath link")> _
        Property Source()
            Get
                Return m_Source
            End Get
            Set(ByVal Value)
                ' Because the setter's Value has no type, any object is accepted and converted to
                ' String on assignment, for example 3 becomes "3".
                m_Source = Value
            End Set
        End Property

        <Category("Parameters") _
         , Description("Target of XPath link")> _
        Property Target()
            Get
                Return m_Destination
            End Get
            Set(ByVal Value)
                ' Shared like the other fields, so setting Target on one Item_XPathLine changes it
                ' for every Item_XPathLine.
                m_Destination = Value
            End Set
        End Property
    End Class


End Class
