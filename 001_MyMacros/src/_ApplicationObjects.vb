Imports EnvDTE

''' <summary>
''' ContextStatic gives each context its own DTE value, never shared.
''' </summary>
Public Module _ApplicationObjects

    '''<summary>Summary of Macros.</summary>
    <System.ContextStatic()> Public DTE As EnvDTE80.DTE2

End Module
