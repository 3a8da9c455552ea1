' The tests drive the address management's form and clsAdress as the program joins them.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests.VB")>
