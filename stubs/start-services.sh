#!/usr/bin/env bash
# Stand-in services for the phone app, all on 127.0.0.1: dynalite (local DynamoDB, in memory, with
# the app's tables), and the news, UPC database (XML-RPC) and food API servers of stubs/servers/.
#
#   source stubs/start-services.sh            start (or reuse) them and export the settings below
#   eval "$(bash stubs/start-services.sh)"    the same from a script that runs it
#   bash stubs/start-services.sh stop         stop the ones it started
#
# Settings exported for the app and the tests (src/ServiceUrls.cs reads them):
#   INVENTORY_DYNAMODB_URL  INVENTORY_NEWS_URL  INVENTORY_UPC_URL  INVENTORY_FOOD_URL
# Ports: INVENTORY_DYNAMODB_PORT (18567), INVENTORY_NEWS_PORT (18581), INVENTORY_UPC_PORT (18582),
# INVENTORY_FOOD_PORT (18583). Pids, logs and an env file live in INVENTORY_SERVICES_DIR
# (/tmp/inventory-services).

_svc_main() {
    local here dir action=start
    [ "${1:-}" = stop ] && action=stop
    here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
    dir="${INVENTORY_SERVICES_DIR:-/tmp/inventory-services}"
    local dyn_port="${INVENTORY_DYNAMODB_PORT:-18567}" news_port="${INVENTORY_NEWS_PORT:-18581}"
    local upc_port="${INVENTORY_UPC_PORT:-18582}" food_port="${INVENTORY_FOOD_PORT:-18583}"
    mkdir -p "$dir"

    if [ "$action" = stop ]; then
        local name
        for name in dynalite news upc food; do
            if [ -f "$dir/$name.pid" ]; then
                kill "$(cat "$dir/$name.pid")" 2>/dev/null
                rm -f "$dir/$name.pid"
            fi
        done
        rm -f "$dir/env"
        return 0
    fi

    if [ ! -d "$here/dynalite/node_modules/dynalite" ]; then
        (cd "$here/dynalite" && npm ci --no-audit --no-fund >"$dir/npm.log" 2>&1) ||
            { echo "npm ci failed, see $dir/npm.log" >&2; return 1; }
    fi

    # start NAME PORT COMMAND...: starts it unless its pid is alive, then waits until the port answers.
    _svc_start() {
        local name="$1" port="$2" i
        shift 2
        if ! { [ -f "$dir/$name.pid" ] && kill -0 "$(cat "$dir/$name.pid")" 2>/dev/null; }; then
            "$@" >"$dir/$name.log" 2>&1 &
            echo $! >"$dir/$name.pid"
        fi
        for i in $(seq 1 100); do
            if (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then return 0; fi
            sleep 0.1
        done
        echo "$name did not answer on 127.0.0.1:$port, see $dir/$name.log" >&2
        return 1
    }
    _svc_start dynalite "$dyn_port" node "$here/dynalite/node_modules/dynalite/cli.js" \
        --host 127.0.0.1 --port "$dyn_port" --createTableMs 0 || return 1
    _svc_start news "$news_port" python3 "$here/servers/news_server.py" "$news_port" || return 1
    _svc_start upc "$upc_port" python3 "$here/servers/upc_server.py" "$upc_port" || return 1
    _svc_start food "$food_port" python3 "$here/servers/food_server.py" "$food_port" || return 1
    node "$here/dynalite/create-tables.js" "http://127.0.0.1:$dyn_port" >&2 || return 1

    cat >"$dir/env" <<EOF
export INVENTORY_DYNAMODB_URL=http://127.0.0.1:$dyn_port
export INVENTORY_NEWS_URL=http://127.0.0.1:$news_port
export INVENTORY_UPC_URL=http://127.0.0.1:$upc_port/xmlrpc
export INVENTORY_FOOD_URL=http://127.0.0.1:$food_port
EOF
    if [ "${BASH_SOURCE[0]}" != "$0" ]; then
        # shellcheck disable=SC1091
        . "$dir/env"
    else
        cat "$dir/env"
    fi
}

_svc_main "$@"
