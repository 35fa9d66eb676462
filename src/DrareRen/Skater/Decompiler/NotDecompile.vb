' Declares an empty marker attribute that may be placed on classes or assemblies.
Namespace DrareRen.Skater.Decompiler
    <System.AttributeUsage(AttributeTargets.Class Or AttributeTargets.Assembly)> Public Class NotDecompile
        Inherits Attribute
    End Class
End Namespace
