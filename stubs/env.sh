# Environment of the runs (sourced by test.sh and start.sh): the stand-ins under stubs/.
. "$(dirname "${BASH_SOURCE[0]}")/registry/net48.sh"
