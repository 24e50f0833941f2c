#!/bin/sh
# Stand-in for the handheld's registry: HKLM lives in a folder of its own outside the checkout
# (MONO_REGISTRY_PATH), and the first start loads the device's two WLAN adapters from
# stubs/registry into it, so that what the program writes there is kept from one start to the next.
# Usage: sh stubs/device.sh <command that starts the program>
export MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$HOME/.wlanipmanager-device}"
if [ ! -d "$MONO_REGISTRY_PATH/LocalMachine" ]; then
    mkdir -p "$MONO_REGISTRY_PATH"
    cp -r "$(dirname "$0")/registry/LocalMachine" "$MONO_REGISTRY_PATH/"
fi
exec "$@"
