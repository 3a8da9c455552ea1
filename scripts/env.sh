# Environment every run and test uses (sourced): German locale, Mono path mapping,
# and ProgramFiles pointing at a folder of the run (bnwinlocal lies below it).
export LANG=de_DE.UTF-8
export MONO_IOMAP=all
export ProgramFiles="${ProgramFiles:-$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)/out/ProgramFiles}"
mkdir -p "$ProgramFiles"
