#!/bin/bash
# Starts WorkPlanDB (default; any further argument is passed on, e.g. "backup") or WorkPlanDownLoader
# with the stand-ins of stubs/: builds, starts the services and fills the server folder (stubs/setup.sh),
# and lays out <root>/Bin, DownLoader, Template and Excel as clsMain expects.
set -e
cd "$(dirname "$0")"
APP=${1:-WorkPlanDB}; shift || true
export LANG=ja_JP.UTF-8
export WPUSER_HOME=${WPUSER_HOME:-/var/tmp/wpuser-home}
ROOT=${WORKPLAN_ROOT:-$PWD/out/app}
dotnet build WorkPlan.slnx -nologo -v q >/dev/null
bash stubs/setup.sh
WWW=$WPUSER_HOME/www/workplan
mkdir -p "$ROOT"/{Bin,DownLoader,Template,Excel}
cp -ru "$WWW/bin/." "$ROOT/Bin/"; cp -ru "$WWW/template/." "$ROOT/Template/"; cp -ru "$WWW/DownLoader/." "$ROOT/DownLoader/"
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 1
fi
export MONO_IOMAP=all PATH=$PWD/stubs/path:$PATH
[ "$APP" = WorkPlanDownLoader ] && cd "$ROOT/DownLoader" || cd "$ROOT/Bin"
exec mono "./$APP.exe" "$@"
