' Parts that fill cl_skapa's dialogs set their controls, which the designers declare Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("cyvovel")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Avisering")>
