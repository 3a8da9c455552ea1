# Environment every run and test uses (sourced): German locale, Mono path mapping,
# and ProgramFiles pointing at a folder of the run (bnwinlocal lies below it).
export LANG=de_DE.UTF-8
export MONO_IOMAP=all
export ProgramFiles="${ProgramFiles:-$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)/out/ProgramFiles}"
mkdir -p "$ProgramFiles"
# Stand-in for kernel32 ini reads (stubs/kernel32, built with the projects that use it); found here
# also where a test runner shadow-copies the assemblies.
export LD_LIBRARY_PATH="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)/stubs/kernel32/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
