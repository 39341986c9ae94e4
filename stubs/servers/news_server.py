#!/usr/bin/env python3
"""Stand-in for the app's news site (not the real service): serves the files of news/ beside this
script on 127.0.0.1, so the app's news tab reads /app-news.json (the feed, StartPage.NewsObject)
and shows /app-news/ (the page). Usage: python3 news_server.py PORT"""
import functools, http.server, os, sys

root = os.path.join(os.path.dirname(os.path.abspath(__file__)), "news")
handler = functools.partial(http.server.SimpleHTTPRequestHandler, directory=root)
port = int(sys.argv[1]) if len(sys.argv) > 1 else 8081
http.server.ThreadingHTTPServer(("127.0.0.1", port), handler).serve_forever()
