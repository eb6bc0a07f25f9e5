''' <summary>
''' Ways a source term was resolved to a definition, or failed to be, ranging from arguments and
''' containing scopes to external assemblies and With variables. Members have no explicit values, so
''' ARGUMENT is zero and the rest follow in declaration order.
''' </summary>
Public Module ModResolutionTypes

    Public Enum ResolutionType
        ARGUMENT
        [BOOLEAN]
        BRUTE_FORCE
        CANNOT_RESOLVE
        CONSTRUCTOR
        CONTAINING_NAME
        CONTAINING_NAMESPACE_CLASS
        EXCEPTION
        EXTERNAL_ASSEMBLY_TYPE
        EXTERNAL_ASSEMBLY_MODULE_TYPE
        EXTERNAL_ASSEMBLY_NAMESPACE
        EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX
        EXTERNAL_TYPE
        FILE_IMPORTS_EXTERNAL_TYPE
        FOREACH_VARIABLE
        GENERIC_TYPE
        MY_NAMESPACE
        MY_WEBSERVICES
        PRECEEDING_EXPRESSION
        PROJECT_IMPORTS_EXTERNAL_TYPE
        ROOT_NAMESPACE
        CONTAINING_IDENTIFIER
        ME_OR_MYCLASS
        MODULE_IDENTIFIER
        [MYBASE]
        PROPERTY_SET_VALUE
        SUPERCLASS_IDENTIFIER
        UNRESOLVED
        WEB_SERVICE_CLASS
        WITH_VARIABLE
    End Enum

End Module
