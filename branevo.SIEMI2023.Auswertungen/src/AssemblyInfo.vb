' The evaluations' tests (tests/Auswertungen.Tests) call the forms' computations, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Auswertungen.Tests")>
