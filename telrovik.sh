#!/usr/bin/env bash
# TELROVIK's commands: ./telrovik.sh test | start | launcher
#   test      installs what is missing, builds everything and runs the tests (more words go to
#             the xunit runner, e.g. -class TELROVIK.Tests.SesionTests)
#   start     starts TELROVIK with the SQL Server replacement and the web proxy
#   launcher  starts TELROVIKLauncher the same way
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
DBPORT=${DBPORT:-1433}
WEBPORT=${WEBPORT:-8080}
PIDS=()

instala() {
    if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xauth >/dev/null; then
        apt-get update
        DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb xauth
    fi
}

compila() {
    dotnet build "$ROOT/TELROVIK.sln" -nologo -v q -clp:ErrorsOnly
}

# Starts the SQL Server replacement on the data folder $1 and the web proxy, and points both
# programs at them.
servidores() {
    dotnet "$ROOT/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$DBPORT" "$1" > "$1/sqlserver.log" 2>&1 &
    PIDS+=($!)
    dotnet "$ROOT/stubs/Web/bin/Debug/net10.0/Web.dll" "$WEBPORT" "$ROOT/stubs/Web/files" > "$1/web.log" 2>&1 &
    PIDS+=($!)
    trap 'kill ${PIDS[@]} 2>/dev/null || true' EXIT
    for puerto in "$DBPORT" "$WEBPORT"; do
        for _ in $(seq 1 100); do
            (echo > "/dev/tcp/127.0.0.1/$puerto") 2>/dev/null && break
            sleep 0.2
        done
    done
    export TELROVIK_SERVIDOR="127.0.0.1,$DBPORT" http_proxy="http://127.0.0.1:$WEBPORT" MONO_IOMAP=all
}

pantalla() {
    if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a -s "-screen 0 1366x900x24" "$@"; fi
}

case "${1:-}" in
    test)
        instala
        compila
        datos=$(mktemp -d)
        servidores "$datos"
        # The tests' files, and the folder their file dialogs list, stay in the run's own folder.
        mkdir -p "$datos/tmp"
        export TMPDIR="$datos/tmp"
        runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
        set +e
        pantalla mono "$runner" "$ROOT/tests/bin/Debug/net48/TELROVIK.Tests.dll" -parallel none -noshadow -noappdomain "${@:2}" | tee "$datos/xunit.log"
        estado=${PIPESTATUS[0]}
        set -e
        linea=$(grep -E "Total: [0-9]+" "$datos/xunit.log" | tail -1 || true)
        total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<< "$linea")
        errores=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<< "$linea")
        fallas=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<< "$linea")
        omitidas=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<< "$linea")
        if [ -z "$linea" ]; then echo "0 passed, 1 failed"; exit 1; fi
        echo "$((total - fallas - errores - omitidas)) passed, $((fallas + errores)) failed"
        exit "$estado"
        ;;
    start)
        compila
        datos=${TELROVIK_DATOS:-$HOME/.telrovik}
        mkdir -p "$datos"
        servidores "$datos"
        pantalla mono "$ROOT/TELROVIK/src/bin/Debug/net48/TELROVIK.exe"
        ;;
    launcher)
        compila
        datos=${TELROVIK_DATOS:-$HOME/.telrovik}
        mkdir -p "$datos"
        # Installs the built TELROVIK where the launcher updates and starts it (Program Files (x86)
        # is empty under Mono, so its path falls back to the root), and puts the built exe on the
        # file host as the newest version's download.
        instalado="/VELVERO Technology Company/TELROVIK"
        mkdir -p "$instalado" "$ROOT/stubs/Web/files/telrovik/3/1.0.1"
        cp -r "$ROOT/TELROVIK/src/bin/Debug/net48/." "$instalado/"
        cp "$ROOT/TELROVIK/src/bin/Debug/net48/TELROVIK.exe" "$ROOT/stubs/Web/files/telrovik/3/1.0.1/"
        servidores "$datos"
        # TELROVIK starts from the code's backslash path, from which Mono finds no assemblies
        # beside it: MONO_PATH names the folder. Iniciar ends the launcher: the servers stay up
        # while the TELROVIK it started runs.
        export MONO_PATH="$instalado"
        pantalla bash -c 'mono "$1"; while pgrep -f "$2" > /dev/null; do sleep 1; done' _ "$ROOT/TELROVIKLauncher/src/bin/Debug/net48/TELROVIKLauncher.exe" "Company.TELROVIK.TELROVIK\.exe"
        ;;
    *)
        echo "uso: $0 test | start | launcher" >&2
        exit 2
        ;;
esac
