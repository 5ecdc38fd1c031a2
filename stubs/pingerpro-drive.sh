#!/bin/bash
# Stand-in for the PingerPro device's USB drive; the device itself is not rebuilt.
# It makes a folder appear as the drive labelled PINGERPRO: a bind mount on a mount point
# named PINGERPRO, which Mono's DriveInfo lists with that folder as its label. Run as root.
#   pingerpro-drive.sh mount FOLDER [PARENT]   mount FOLDER at PARENT/PINGERPRO (PARENT: /mnt)
#   pingerpro-drive.sh unmount [PARENT]        remove the drive again
set -e
case "$1" in
    mount)
        point="${3:-/mnt}/PINGERPRO"
        mkdir -p "$point"
        mount --bind "$2" "$point"
        ;;
    unmount)
        point="${2:-/mnt}/PINGERPRO"
        umount "$point"
        rmdir "$point"
        ;;
    *)
        echo "usage: $0 mount FOLDER [PARENT] | unmount [PARENT]" >&2
        exit 2
        ;;
esac
