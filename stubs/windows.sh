# Stand-in for what Windows gives the programs, for one run under Mono (source it from the repository's root):
# a registry of its own seeded from stubs/registry (HKLM in $MONO_REGISTRY_PATH, HKCU in $HOME/.mono/registry),
# a home of its own for the user's settings, and a display (Xvfb when DISPLAY is unset).
# With WIN_ROOT naming an earlier run's folder, that folder is used again as it was left.
if [ -z "$WIN_ROOT" ]; then
    WIN_ROOT=$(mktemp -d /tmp/security-run.XXXXXX)
    mkdir -p "$WIN_ROOT/machine" "$WIN_ROOT/home/.mono/registry"
    cp -r stubs/registry/LocalMachine "$WIN_ROOT/machine/"
    cp -r stubs/registry/CurrentUser "$WIN_ROOT/home/.mono/registry/"
fi
export HOME="$WIN_ROOT/home" MONO_REGISTRY_PATH="$WIN_ROOT/machine"
if [ -z "$DISPLAY" ]; then
    rm -f "$WIN_ROOT/display"
    Xvfb -displayfd 3 -screen 0 1024x768x24 3>"$WIN_ROOT/display" >/dev/null 2>&1 &
    WIN_OWN_DISPLAY=1
    while [ ! -s "$WIN_ROOT/display" ]; do sleep 0.1; done
    export DISPLAY=":$(cat "$WIN_ROOT/display")"
fi
