Option Explicit On
Option Strict On
Imports TORTERIO.XMLStructure

''' <summary>
''' Adds an attribute to TORTERIOTypeDescriptor. The type of the item is set.
''' This information used in StyleBrowser to add item to list (properties or groups).
''' </summary>
Public Interface ITypeHostAttribute

    ''' <summary>
    ''' Description cannot be defined here, because there can be ones, for Anlage
    ''' or ones, for dimensioning. Here we decide.
    ''' </summary>
    Property HostingType As Type


End Interface
