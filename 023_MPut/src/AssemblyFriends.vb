' 023_MPut's Friend fields (the server boxes) are set by Dalrorio's Hjälp > Support menu.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Dalrorio")>
