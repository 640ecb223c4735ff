Imports Ixleza.ERP.Core

Namespace Licencing

    ''' <summary>
    ''' Levels are spaced, not consecutive. _independent is -1.
    ''' </summary>
    Public Enum LicenceLevels

        _independent = -1
        ''' <summary>
        ''' Other names the UI uses for "no level required"; all equal _independent.
        ''' </summary>
        Independent = _independent
        AllLevels = _independent
        None = _independent
        Any = _independent
        NoKey = _independent
        Null = _independent
        Not_Defined = _independent
        Undefined = _independent
        _none = _independent
        _default = _independent

        Evaluation = 0
        Lite = 1
        Evoin = 2
        Community = 3
        Base = 4
        Enterprise = 5
        Corporate = 6
        ProjectManagement = 7
        ServiceManagement = 8
        WebManager = 101
        ''' <summary>
        ''' Brandings that choose the UI theme (001 Graphic.ImageResources).
        ''' </summary>
        DEMO = 201
        CLIENT = 202
        REGIONAL = 203
        FENBEVAN = 204
        InternalUse = 5000

    End Enum

End Namespace
